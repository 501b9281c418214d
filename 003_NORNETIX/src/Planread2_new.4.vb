' Rebuilds the read-only week grid DataGridView1 for the seven days from Datestart whenever
' Dateslut changes, using settings in [plan], function rows in Ugeplanadmin and day rows in
' Ugeplan. Plan_udfyld first fills shared form fields (allenavn, navn, the Hvem_er_* lists,
' NorneTix_Koder, NorneTix_Koder3uger, ImportFunktioen), then adds one grid row per shown function
' plus a "* " row for each function pulled from another plan or from the GetParameter web service.
' Odd columns 1 to 13 hold display text and even columns 2 to 14 the raw cell strings for days 0
' to 6. Headers, header colours, tjek, sorting and status checks run last, on the finished grid.
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every Dateslut value change and rebuilds all week state from the database. It reads
    ''' Ugedato, Ugedato2, Datestart, plannr and Sorter, so those must already point at the wanted
    ''' week and plan. If Ugeplan has no rows for the week it stops after a message box, and the
    ''' grid stays empty because its rows were cleared first.
    ''' </summary>
    Public Sub Plan_udfyld() Handles Dateslut.ValueChanged
        ' dagenskoder_loaded lists each source plan as "-<Hent>-" once its codes have been
        ' appended to Dagens_vikar_koder further down; emptying it lets the new week append codes
        ' again.
        dagenskoder_loaded = ""
        ' Both day arrays are appended to with &= in the Import_vikar branch of the row loop, so
        ' they are cleared here to keep the previous week's values out of this one.
        Array.Clear(Dagens_vikar, 0, Dagens_vikar.Length - 1)
        Array.Clear(Dagens_vikar_koder, 0, Dagens_vikar_koder.Length - 1)

        Plan_arbejdtidsregler.ShowKonfliks("", Me, DatoHelper.datetodato(Ugedato, ""), 9, "")

        DataGridView2.Visible = False
        ' Starts BGWorkerHelligdage without waiting for it; Helligdage is read later for the
        ' wanted counts and the header colours. BackgroundWorker.RunWorkerAsync throws
        ' InvalidOperationException if the worker is still busy from an earlier call.
        BGWorkerHelligdage.RunWorkerAsync()
        Sog.Enabled = True
        ' The grid must start empty: new rows are located through Counter + Ekstrarow and through
        ' Rows.Count - 1, and both assume every row was added during this run.
        DataGridView1.Rows.Clear()
        ' For days 0 to 6, the Fravar variables hold the raw cell string that goes into the even
        ' grid columns and the Date variables the text shown in the odd columns; all fourteen are
        ' reset for each function row.
        Dim Fravar, Fravar1, Fravar2, Fravar3, Fravar4, Fravar5, Fravar6 As String
        Dim Date0, Date1, Date2, Date3, Date4, Date5, Date6 As String
        Dim ds2, datostrenge1 As New DataSet
        Dim ds4, ds3 As New DataSet
        Dim loopantal As Integer
        Dim i2, i As Integer
        i2 = 0
        Dim dsandenplan As New DataSet
        Dim dskalender As New DataSet

        ' Reads the single settings row of the current plan. Rows(0) is read without a count
        ' check, so plannr must name an existing plan under ParameterGrouddata.Lokalnogle.
        Dim sql = "Select * from [plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and id = " & CInt(plannr)
        ds3 = connect_db.SQL_con(sql, "Plan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")

        ' Bit columns are tested through ToString = "True", so a DBNull value counts as off. This
        ' flag, CheckInTimerShowPlanread and the CheckInCard menu item are set here but never
        ' cleared here, so they keep an earlier value when the column is off.
        If ds3.Tables("Plan").Rows(0).Item("ShowPersonPhoneNumberOnPlanReadonly").ToString = "True" Then
            ShowPersonPhoneNumberOnPlanReadonly = True
        End If

        ' IsNumeric guards the implicit conversion, so an empty or non-numeric value leaves
        ' CheckInTimerShowPlanread unchanged instead of throwing.
        If IsNumeric(ds3.Tables("Plan").Rows(0).Item("CheckInTimerShowPlanread").ToString) Then
            CheckInTimerShowPlanread = ds3.Tables("Plan").Rows(0).Item("CheckInTimerShowPlanread")
        End If

        If ds3.Tables("Plan").Rows(0).Item("CheckInCard").ToString = "True" Then
            CheckIndToolStripMenuItem.Visible = True
        End If

        ' SortCellByTime decides in the row loop whether cells of functions whose
        ' Fremmode_kategori is not "2" are sorted by "Tid".
        If ds3.Tables("Plan").Rows(0).Item("SortCellByTime").ToString = "True" Then
            SortCellByTime = True
        Else
            SortCellByTime = False
        End If

        MyBase.Text = ds3.Tables("Plan").Rows(0).Item("Navn").ToString
        ' Symbol stays local and is handed to Planread1_funk.tjek at the end of the method;
        ' TaelSomAndenDag and VisAntalICelleBruger are stored as raw strings.
        Dim Symbol = ds3.Tables("Plan").Rows(0).Item("Symbol").ToString
        TaelSomAndenDag = ds3.Tables("Plan").Rows(0).Item("TaelSomAndenDag").ToString
        VisAntalICelleBruger = ds3.Tables("Plan").Rows(0).Item("VisAntalICelleBruger").ToString

        ' ShowOnlyAcceptPlans feeds both visibility tests in the row loop: when it is on and the
        ' week's Godkendt is empty, cells are filled only for a logged-on user with a matching
        ' Super entry for this plan.
        If ds3.Tables("Plan").Rows(0).Item("ShowOnlyAcceptPlans").ToString = "True" Then
            ShowOnlyAcceptPlans = True
        Else
            ShowOnlyAcceptPlans = False
        End If

        If ds3.Tables("Plan").Rows(0).Item("WishPlanActive").ToString = "True" Then
            OenskePlanToolStripMenuItem.Visible = True
        Else
            OenskePlanToolStripMenuItem.Visible = False
        End If

        If ds3.Tables("Plan").Rows(0).Item("ShowCodeAndPay").ToString = "True" Then
            ShowCodeAndPay = True
        Else
            ShowCodeAndPay = False
        End If

        ' Both menu entries follow the same FrihedAnsogning flag, so they are always shown or
        ' hidden together.
        If ds3.Tables("Plan").Rows(0).Item("FrihedAnsogning").ToString = "True" Then
            ForespoergselToolStripMenuItem.Visible = True
            ForespørgselOmFrihedToolStripMenuItem.Visible = True
        Else
            ForespoergselToolStripMenuItem.Visible = False
            ForespørgselOmFrihedToolStripMenuItem.Visible = False
        End If


        If ds3.Tables("Plan").Rows(0).Item("ChangeOnReadonlyPlan").ToString = "True" Then
            LoginButton.Visible = True
        Else
            LoginButton.Visible = False
        End If
        OverviewAllPermission = ds3.Tables("Plan").Rows(0).Item("OverviewPermission").ToString

        ' The log entry uses the plan name just assigned to MyBase.Text, so the title has to be
        ' set before this call.
        Loginform_SUB.FullLog("Ugeplan (" & MyBase.Text & ")", Sog.Text, "Readonly", DatoHelper.datotodate(Datestart.Value))

        ' SQL evaluates AND before OR, so the filter reads (Lnogle matches and aktive = 1) or
        ' (Lnogle matches and aktive = 3); each branch repeats the Lnogle test so users of other
        ' local keys stay out.
        sql = "SELECT Id1,id,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and aktive = 1 or  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and aktive = 3  order by id"
        ds4 = connect_db.SQL_con(sql, "Bruger", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
        ' Allemaxnavnid1 is the number of user rows; ReDim with that upper bound leaves one extra,
        ' unused slot at index Allemaxnavnid1.
        Allemaxnavnid1 = ds4.Tables("Bruger").Rows.Count

        ' Second index: 0 Id1, 1 id, 2 to 8 the entries for days 0 to 6, 10 Plan_Ansat; slot 9 is
        ' not filled for allenavn. Third index 0 and 1 hold the first two "|" parts of each day
        ' entry.
        ReDim allenavn(Allemaxnavnid1, 10, 1)

        Dim usr As SingleUser

        ' This first pass covers every user returned by the query above, whether or not Plan_Ansat
        ' mentions this plan.
        While i2 < Allemaxnavnid1
            allenavn(i2, 0, 0) = ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString
            allenavn(i2, 1, 0) = ds4.Tables("Bruger").Rows(i2).Item("id").ToString


            usr = New SingleUser
            ' The user object is loaded by Id1 and its PlanAnsat replaces the Plan_Ansat read from
            ' the join, so allenavn and the day entries use the user object's value, not the
            ' table's.
            All_Users.GetSingelUserFromId1(usr, allenavn(i2, 0, 0))

            ds4.Tables("Bruger").Rows(i2).Item("Plan_Ansat") = usr.PlanAnsat

            allenavn(i2, 10, 0) = ds4.Tables("Bruger").Rows(i2).Item("Plan_Ansat").ToString

            ' Ansat_Vikar_7_dage returns comma-separated entries, one per day from Datestart. The
            ' loop below reads entries 0 to 6 and at least two "|" parts of each, so a shorter
            ' result throws IndexOutOfRangeException.
            Dim alleugeplanansat_asstring() = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), ds4.Tables("Bruger").Rows(i2).Item("Plan_Ansat").ToString, CInt(plannr), usr).ToString.Split(",")

            For i = 0 To 6

                Dim spl() As String = alleugeplanansat_asstring(i).Split("|")
                ' Example: a day-1 entry "1|0" stores "1" in allenavn(i2, 3, 0) and "0" in
                ' allenavn(i2, 3, 1).
                allenavn(i2, 2 + i, 0) = spl(0)
                allenavn(i2, 2 + i, 1) = spl(1)

            Next

            i2 += 1
        End While

        ' ds4 is reset so the second query fills a fresh "Bruger" table rather than adding rows to
        ' the first one.
        ds4.Reset()

        i2 = 0

        ' Selects users with aktive = 1, a non-empty ID and a Plan_Ansat containing ",<plannr>|".
        ' With plannr 12, ",5|,12|" matches but ",112|" does not, because the comma has to sit
        ' directly before the number. Unlike the first pass, the Plan_Ansat used below is the
        ' table value.
        sql = "SELECT Id1,id,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aktive = 1 and ID <> '' and Plan_Ansat like '%," & CInt(plannr) & "|%'   order by id"
        ds4 = connect_db.SQL_con(sql, "Bruger", "Planread2 Plan_udfyld", Nothing, False, True, "", "")

        ' Maxnavnid1 bounds the navn rows filled below and is passed to tjek at the end. navn is
        ' not resized in this method, so it must already hold that many rows.
        Maxnavnid1 = ds4.Tables("Bruger").Rows.Count
        ' The week list holds Id1 values each followed by "-", the day lists hold "[Id1]" tokens
        ' and the ID lists ",id," tokens; all are rebuilt from empty here.
        Hvem_er_ansat_denne_uge = ""
        For i = 0 To 6
            Hvem_er_ansat_denne_dag(i) = ""
            Hvem_er_ansat_denne_dag_ID(i) = ""
            Hvem_er_vikar_denne_dag(i) = ""
        Next
        ' After the For loop i is 7, so this resets AllePaaPlan(7), the same slot the user loop
        ' below appends to.
        AllePaaPlan(i) = ""

        ' Second pass over the users of this plan only; these fill navn and the Hvem_er_* lists
        ' rather than allenavn.
        While i2 < Maxnavnid1

            Dim usr_ = New SingleUser
            All_Users.GetSingelUserFromId1(usr_, ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString)

            navn(i2, 0, 0) = ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString
            navn(i2, 1, 0) = ds4.Tables("Bruger").Rows(i2).Item("id").ToString

            ' Same per-day split as in the first pass, this time with the table's Plan_Ansat and
            ' usr_ as the user object.
            Dim alleugeplanansat_asstring() = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), ds4.Tables("Bruger").Rows(i2).Item("Plan_Ansat").ToString, CInt(plannr), usr_).ToString.Split(",")

            For i = 0 To 6

                Dim spl() As String = alleugeplanansat_asstring(i).Split("|")

                ' spl(0) and spl(1) are strings compared with integers, so VB converts them to
                ' numbers and a non-numeric part throws InvalidCastException. The pair 1 and 0
                ' adds the user to Hvem_er_ansat_denne_dag and Hvem_er_ansat_denne_dag_ID for that
                ' day.
                If spl(0) = 1 AndAlso spl(1) = 0 Then
                    Hvem_er_ansat_denne_dag(i) &= "[" & ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "]"
                    Hvem_er_ansat_denne_dag_ID(i) &= "," & ds4.Tables("Bruger").Rows(i2).Item("id").ToString & ","
                    ' Wrapping both sides in "-" makes InStr a whole-token test: with the list
                    ' "5-12-", searching "-2-" in "-5-12--" finds nothing, so user 2 is still
                    ' added although 12 contains a 2.
                    If InStr("-" & Hvem_er_ansat_denne_uge & "-", "-" & ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "-") = 0 Then
                        Hvem_er_ansat_denne_uge &= ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "-"
                    End If
                End If

                ' spl(1) = 1 puts the user into Hvem_er_vikar_denne_dag for that day and, once,
                ' into the same week list as the case above.
                If spl(1) = 1 Then
                    Hvem_er_vikar_denne_dag(i) &= "[" & ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "]"
                    If InStr("-" & Hvem_er_ansat_denne_uge & "-", "-" & ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "-") = 0 Then
                        Hvem_er_ansat_denne_uge &= ds4.Tables("Bruger").Rows(i2).Item("Id1").ToString & "-"
                    End If
                End If

                ' navn mirrors allenavn for days 0 to 6. Slot 9 is rewritten on every day pass, so
                ' it ends with spl(2) of day 6 and the table's Plan_Ansat; each day entry
                ' therefore needs at least three "|" parts.
                navn(i2, 2 + i, 0) = spl(0)
                navn(i2, 2 + i, 1) = spl(1)
                navn(i2, 9, 0) = spl(2)
                navn(i2, 9, 1) = ds4.Tables("Bruger").Rows(i2).Item("Plan_Ansat").ToString

            Next

            ' i is 7 here after the inner loop, so every user of this plan is appended to
            ' AllePaaPlan(7) as ",[Id1],".
            AllePaaPlan(i) &= ",[" & navn(i2, 0, 0) & "],"

            i2 += 1
        End While

        i = 0

        ' Sorter picks the sort column, Gruppenr or Gruppenr1, which fixes the order of the grid
        ' rows; Overskrift = '0' keeps heading rows out of the result.
        If Sorter = "Sorter1" Then
            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & CInt(plannr) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Overskrift = '0' order by Gruppenr"
        Else
            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & CInt(plannr) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Overskrift = '0' order by Gruppenr1"
        End If

        ds2 = connect_db.SQL_con(sql, "Plan", "Planread2 Plan_udfyld", Nothing, False, True, "", "")

        ' loopantal is the number of function rows the main loop visits; it is set to 0 further
        ' down for weeks more than five years back.
        loopantal = ds2.Tables("Plan").Rows.Count

        Dim uc2 As String(,)

        ' Codes for the three-week window come from CodeToFromDB only when the window's end
        ' reaches UserCodeTableFromDate; the 21 requested matches the 21 day slots filled below.
        If ParameterGrouddata.UserCodeTableFromDate <= DatoHelper.datotodate(DatoHelper.datetodato(Ugedato2, "").AddDays(7)) Then
            uc2 = CodeToFromDB.GetUserCodeFromDB(21, Hvem_er_ansat_denne_uge.Trim("-").Split("-"), DatoHelper.datotodate(DatoHelper.datetodato(Ugedato, "").AddDays(-7)), False, False)
        End If

        ' TOP 21 ordered by Dato gives the stored code strings from seven days before Ugedato to
        ' seven days after Ugedato2, used for days before UserCodeTableFromDate.
        sql = "SELECT TOP 21 Koder_I_Nornetix, Dato FROM Ugeplan where Dato >= " & DatoHelper.datotodate(DatoHelper.datetodato(Ugedato, "").AddDays(-7)) & " and Dato <= " & DatoHelper.datotodate(DatoHelper.datetodato(Ugedato2, "").AddDays(7)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & CInt(plannr) & " order by Dato"
        datostrenge1 = connect_db.SQL_con(sql, "Ugeplan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")

        ' Slot d of NorneTix_Koder3uger is the day startTreUger + d, so slot 7 is Ugedato itself
        ' and slot 0 the same weekday one week earlier.
        Dim startTreUger As Date = DatoHelper.datetodato(Ugedato, "").AddDays(-7)

        For d = 0 To 20

            ' Days on or after UserCodeTableFromDate take column 0 of uc2; earlier days search the
            ' loaded Ugeplan rows for the same date. A day with no matching row keeps whatever the
            ' slot already held.
            If ParameterGrouddata.UserCodeTableFromDate <= DatoHelper.datotodate(startTreUger.AddDays(d)) Then
                NorneTix_Koder3uger(d) = uc2(d, 0)
            Else

                For i4 = 0 To datostrenge1.Tables("Ugeplan").Rows.Count - 1
                    If startTreUger.AddDays(d) = DatoHelper.datetodato(datostrenge1.Tables("Ugeplan").Rows(i4).Item("Dato").ToString, "") Then
                        NorneTix_Koder3uger(d) = datostrenge1.Tables("Ugeplan").Rows(i4).Item("Koder_I_Nornetix").ToString
                    End If
                Next

            End If

        Next

        ' The window rows are no longer needed; the dataset is reset and reused for the shown
        ' week.
        datostrenge1.Reset()

        ' Loads the shown week; each function has its own column "r<Nr>" holding that day's raw
        ' cell string, and rows 0 to 6 are the days in date order.
        sql = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & CInt(plannr) & " order by Dato"
        datostrenge1 = connect_db.SQL_con(sql, "Ugeplan", "Planread2 Plan_udfyld", Nothing, False, True, "", "")

        ' No rows means the week does not exist: a message is shown, searching is disabled and the
        ' method returns. The code below reads rows 0 to 6 directly, so it needs all seven day
        ' rows.
        If datostrenge1.Tables("Ugeplan").Rows.Count = 0 Then
            MsgBox("Ugen er ikke oprettet")
            Sog.Enabled = False
            Return
        End If

        ' Godkendt on the first day row stands for the whole week: a non-empty value gives a green
        ' box with that value as tooltip and the normal form colour, an empty one turns the box
        ' and the whole form red.
        TextBox4.Text = datostrenge1.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString

        If Not datostrenge1.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString = "" Then
            TextBox4.BackColor = Color.Green
            ToolTip1.SetToolTip(TextBox4, datostrenge1.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString)
            MyBase.BackColor = SystemColors.Control
        Else

            TextBox4.BackColor = Color.Red
            MyBase.BackColor = Color.Red
            ToolTip1.SetToolTip(TextBox4, "Ikke frigivet")
            TextBox4.Text = "Ikke frigivet"

        End If


        Dim ii As Integer
        ii = 0
        Dim datoen As Date
        Dim datodo As Date
        Dim idtext As String = ""

        ' uc defaults to an empty 7 by 2 array and is replaced by CodeToFromDB codes only when the
        ' first day of the week is on or after UserCodeTableFromDate; the per-day choice happens
        ' in the loop.
        Dim uc(6, 1) As String

        If ParameterGrouddata.UserCodeTableFromDate <= datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then
            uc = CodeToFromDB.GetUserCodeFromDB(7, Hvem_er_ansat_denne_uge.Trim("-").Split("-"), datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, False, False)
        End If


        While ii < 7

            ' PlanAendret keeps each day's raw andret value. NorneTix_Koder takes the code table
            ' for days on or after the cutoff and the Koder_I_Nornetix column for days before it.
            PlanAendret(ii) = datostrenge1.Tables("Ugeplan").Rows(ii).Item("andret").ToString

            If ParameterGrouddata.UserCodeTableFromDate <= datostrenge1.Tables("Ugeplan").Rows(ii).Item("Dato").ToString Then
                NorneTix_Koder(ii) = uc(ii, 0)
            Else
                NorneTix_Koder(ii) = datostrenge1.Tables("Ugeplan").Rows(ii).Item("Koder_I_Nornetix").ToString
            End If

            ' CheckInCodes is taken only from the row whose Dato equals today in datotodate form,
            ' so it stays unchanged when the shown week does not contain today.
            If datostrenge1.Tables("Ugeplan").Rows(ii).Item("Dato").ToString = DatoHelper.datotodate(Date.Now) Then
                CheckInCodes = datostrenge1.Tables("Ugeplan").Rows(ii).Item("CheckIn").ToString
            End If

            ' String > "" is true for any non-empty value. datodo starts at Date.MinValue, so the
            ' first filled andret wins and later days replace it only when newer; idtext follows
            ' the day that was chosen.
            If datostrenge1.Tables("Ugeplan").Rows(ii).Item("andret").ToString > "" Then
                ' The string is converted to Date implicitly, which follows the current culture's
                ' date format.
                datoen = datostrenge1.Tables("Ugeplan").Rows(ii).Item("andret").ToString
                If datoen > datodo Then
                    datodo = datoen
                    idtext = datostrenge1.Tables("Ugeplan").Rows(ii).Item("andret_af").ToString
                End If
            End If
            ii += 1

        End While
        Dim dag As String = ""

        If datodo.ToShortDateString = Date.Now.ToShortDateString Then
            dag = "I dag"
        Else
            dag = datodo.ToShortDateString
        End If

        Sidst.Text = "Sidst redigeret: " & dag & " kl: " & datodo.ToShortTimeString & " af " & idtext

        ' Loads every Vagtersalgtilbyd row with Antal > 0 for this plan; in the row loop each one
        ' is matched to grid cells by Dato and by Rum against the function Nr.
        sql = "SELECT * FROM Vagtersalgtilbyd where [Plan] = " & CInt(plannr) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Antal > 0"
        dskalender = connect_db.SQL_con(sql, "Salg", "Planread2 Plan_udfyld", Nothing, False, True, "", "")

        Sog.Enabled = True

        ' Counter counts function rows handled so far and Ekstrarow the extra "* " rows; together
        ' Counter + Ekstrarow is used as the index of the row most recently added for the current
        ' function.
        Ekstrarow = 0
        Dim Counter As Integer = 0

        ' Weeks more than five years before today get loopantal 0, so no function rows are added
        ' and only the headers are filled.
        If Ugedato < DatoHelper.datotodate(Date.Now.AddYears(-5)) Then
            loopantal = 0
        End If

        ' ImportFunktioen is indexed by the ds2 row number: column 0 Nr, column 1 Hent1, column 2
        ' the web service reply for that function.
        Array.Clear(ImportFunktioen, 0, ImportFunktioen.Length - 1)
        Dim planer As String = ""
        For i3 As Integer = 0 To ds2.Tables("Plan").Rows.Count - 1

            ' Only function rows whose Hent1 is non-empty, non-numeric text and whose
            ' Funktions_Start to Funktions_Slut range covers the datotodate value of Datestart are
            ' registered.
            If ds2.Tables("Plan").Rows(i3).Item("Hent1").ToString <> "" Then
                If Not IsNumeric(ds2.Tables("Plan").Rows(i3).Item("Hent1").ToString) Then
                    If ds2.Tables("Plan").Rows(i3).Item("Funktions_Start").ToString <= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then
                        If ds2.Tables("Plan").Rows(i3).Item("Funktions_Slut").ToString >= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then

                            ImportFunktioen(i3, 0) = ds2.Tables("Plan").Rows(i3).Item("Nr")
                            ImportFunktioen(i3, 1) = ds2.Tables("Plan").Rows(i3).Item("Hent1")
                            ImportFunktioen(i3, 2) = ""

                            ' A Hent1 containing "[" is registered but not sent to the web
                            ' service, so its column 2 stays "". The others are joined with
                            ' Chr(253) as separator, and the trailing separator is trimmed below.
                            If InStr(ds2.Tables("Plan").Rows(i3).Item("Hent1").ToString, "[") = 0 Then
                                planer += ds2.Tables("Plan").Rows(i3).Item("Hent1") & Chr(253)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' The web service is called once for all registered functions, and only when at least one
        ' was collected.
        If planer <> "" Then

            planer = planer.Trim(Chr(253))


            ' Sets TLS 1.2 for the whole process through ServicePointManager before the SOAP
            ' client opens its channel.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            Dim GetParameterFromWebservice2 As New GetParameterFromWebservice.GetParameterSoapClient
            ' Operation timeout of 8 seconds; exceptions from the call are not caught in this
            ' method and leave it.
            GetParameterFromWebservice2.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 8)
            Dim cred2 = New GetParameterFromWebservice.AuthenticationHeader

            cred2.UserName = ParameterGrouddata.WsAuthUsername
            cred2.Password = ParameterGrouddata.WsAuthPassword

            ' The reply is split on Chr(253) into one part per function; each part starts with a
            ' key followed by ";" and then the day fields.
            Dim res2 As String() = GetParameterFromWebservice2.GetFunctionForAWeekV3(cred2, ParameterGrouddata.Lokalnogle, planer, DatoHelper.datotodate(Datestart.Value.Date), "Readonly").Split(Chr(253))

            For i8 As Integer = 0 To res2.Length - 1

                Dim res3 As String() = res2(i8).Split(";")

                ' Each reply part goes to the first ImportFunktioen row whose Hent1 contains the
                ' key, with the key and its ";" cut off: part "K;a;b" stores "a;b". InStr is a
                ' substring test, so key "K" also matches a Hent1 of "KX". Rows never registered
                ' hold Nothing in column 1, which InStr treats as empty.
                For i9 As Integer = 0 To ds2.Tables("Plan").Rows.Count - 1
                    If InStr(ImportFunktioen(i9, 1), res3(0)) > 0 Then
                        ImportFunktioen(i9, 2) = res2(i8).Replace(res3(0) & ";", "")
                        Exit For
                    End If
                Next
            Next

        End If

        ' Main loop over the function rows in the chosen sort order; each pass can add a normal
        ' row, a "* " row, both or neither.
        While i < loopantal

            Fravar = ""
            Fravar1 = ""
            Fravar2 = ""
            Fravar3 = ""
            Fravar4 = ""
            Fravar5 = ""
            Fravar6 = ""
            Date0 = ""
            Date1 = ""
            Date2 = ""
            Date3 = ""
            Date4 = ""
            Date5 = ""
            Date6 = ""

            ' Empty range ends are written into the DataTable as "20000101" and "30000101" so the
            ' range test below passes on that side.
            If ds2.Tables("Plan").Rows(i).Item("Funktions_Start").ToString = "" Then
                ds2.Tables("Plan").Rows(i).Item("Funktions_Start") = "20000101"
            End If

            If ds2.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString = "" Then
                ds2.Tables("Plan").Rows(i).Item("Funktions_Slut") = "30000101"
            End If

            ' Functions whose range does not cover Datestart add no rows and do not advance
            ' Counter.
            If ds2.Tables("Plan").Rows(i).Item("Funktions_Start").ToString <= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then

                If ds2.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString >= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then

                    ' Functions marked Hent_Fra_Anden_Plan get no normal row; their only row is
                    ' the "* " row added further down.
                    If ds2.Tables("Plan").Rows(i).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then

                        ' With the grouped test, the cells stay empty only when
                        ' ShowOnlyAcceptPlans is on, Godkendt is empty, and either nobody is
                        ' logged on or the user's Super holds neither "-<plannr>-" nor a
                        ' "-<plannr>(" entry whose FindUsersSuperPermitDateTo date is on or after
                        ' Datestart. Example: for plan 12, a logged-on user whose Super holds
                        ' "-12-" gets filled cells. The row is still added when the cells stay
                        ' empty.
                        If Not ((datostrenge1.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString = "" OrElse ShowOnlyAcceptPlans = False) AndAlso ShowOnlyAcceptPlans = True AndAlso (Plan_funk.Logon_user Is Nothing OrElse (InStr(Plan_funk.Logon_user.Super, "-" & plannr & "-") <= 0 AndAlso (InStr(Plan_funk.Logon_user.Super, "-" & plannr & "(") <= 0 OrElse Not Plan_funk.FindUsersSuperPermitDateTo(Plan_funk.Logon_user.Super, plannr) >= Datestart.Value)))) Then

                            Dim StartInterval = ds2.Tables("Plan").Rows(i).Item("Start_interval").ToString
                            Dim SlutInterval = ds2.Tables("Plan").Rows(i).Item("Slut_interval").ToString
                            Dim ModetidAvanceret = ds2.Tables("Plan").Rows(i).Item("Modetid_avanceret").ToString

                            Dim startdate = DatoHelper.datetodato(datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

                            ' An empty InsertTime is set to 0 so nr2onload receives a number as
                            ' text.
                            If ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString = "" Then
                                ds2.Tables("Plan").Rows(i).Item("InsertTime") = 0
                            End If

                            ' nr2onload turns the stored "r<Nr>" string of each day into the raw
                            ' cell text, given the day index 0 to 6, that day's date, the timing
                            ' settings and the day's code string.
                            Fravar = nr2onload(datostrenge1.Tables("Ugeplan").Rows(0).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 0, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate, ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(0).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar1 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(1).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 1, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(1), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(1).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar2 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(2).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 2, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(2), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(2).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar3 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(3).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 3, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(3), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(3).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar4 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(4).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 4, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(4), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(4).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar5 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(5).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 5, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(5), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(5).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Fravar6 = nr2onload(datostrenge1.Tables("Ugeplan").Rows(6).Item("r" & ds2.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, 6, ds2.Tables("Plan").Rows(i).Item("InsertTime").ToString, startdate.AddDays(6), ModetidAvanceret, StartInterval, SlutInterval, NorneTix_Koder(6).ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)

                            ' The raw text is normalised before nr2bruger builds the display text:
                            ' outer commas are trimmed and ",," becomes "," in one pass. Example:
                            ' ",3,,7," becomes "3,7"; three commas in a row would leave ",,"
                            ' because Replace does not rescan.
                            Date0 = nr2bruger(Fravar.Trim(",").Replace(",,", ","), "0", NorneTix_Koder(0).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date1 = nr2bruger(Fravar1.Trim(",").Replace(",,", ","), "1", NorneTix_Koder(1).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date2 = nr2bruger(Fravar2.Trim(",").Replace(",,", ","), "2", NorneTix_Koder(2).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date3 = nr2bruger(Fravar3.Trim(",").Replace(",,", ","), "3", NorneTix_Koder(3).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date4 = nr2bruger(Fravar4.Trim(",").Replace(",,", ","), "4", NorneTix_Koder(4).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date5 = nr2bruger(Fravar5.Trim(",").Replace(",,", ","), "5", NorneTix_Koder(5).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)
                            Date6 = nr2bruger(Fravar6.Trim(",").Replace(",,", ","), "6", NorneTix_Koder(6).ToString, ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString, ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString)

                            ' Fremmode_kategori "2" cells are sorted by SortI_Fravaer; other
                            ' categories are sorted by "Tid" only when SortCellByTime is set, so
                            ' no cell is sorted twice here.
                            If ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "2" Then
                                Date0 = Plan_funk.SorterCelle(Date0, SortI_Fravaer, "")
                                Date1 = Plan_funk.SorterCelle(Date1, SortI_Fravaer, "")
                                Date2 = Plan_funk.SorterCelle(Date2, SortI_Fravaer, "")
                                Date3 = Plan_funk.SorterCelle(Date3, SortI_Fravaer, "")
                                Date4 = Plan_funk.SorterCelle(Date4, SortI_Fravaer, "")
                                Date5 = Plan_funk.SorterCelle(Date5, SortI_Fravaer, "")
                                Date6 = Plan_funk.SorterCelle(Date6, SortI_Fravaer, "")
                            End If

                            If Not ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "2" AndAlso SortCellByTime Then
                                Date0 = Plan_funk.SorterCelle(Date0, "Tid", "")
                                Date1 = Plan_funk.SorterCelle(Date1, "Tid", "")
                                Date2 = Plan_funk.SorterCelle(Date2, "Tid", "")
                                Date3 = Plan_funk.SorterCelle(Date3, "Tid", "")
                                Date4 = Plan_funk.SorterCelle(Date4, "Tid", "")
                                Date5 = Plan_funk.SorterCelle(Date5, "Tid", "")
                                Date6 = Plan_funk.SorterCelle(Date6, "Tid", "")
                            End If

                        End If

                        ' Each Vagtersalgtilbyd row is checked against all seven days; a day gets
                        ' "SALG" when its Dato and the function Nr equal the row's Dato and Rum.
                        ' The InStr test keeps the marker from being added twice when several rows
                        ' match the same cell.
                        For i1 = 0 To dskalender.Tables("Salg").Rows.Count - 1
                            If InStr(Date0, "SALG") = 0 Then

                                If datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato") Then
                                    If ds2.Tables("Plan").Rows(i).Item("Nr") = dskalender.Tables("Salg").Rows(i1).Item("Rum") Then
                                        ' The marker goes on its own line only when the cell
                                        ' already has text, and the same is appended to the raw
                                        ' string so both columns carry it.
                                        If Not Date0 = "" Then
                                            Date0 = Date0 & vbCrLf
                                            Fravar = Fravar & vbCrLf
                                        End If
                                        Date0 = Date0 & "SALG"
                                        Fravar = Fravar & "SALG"
                                        ' Collapses a doubled line break left when the text
                                        ' already ended with one, so no blank line sits before the
                                        ' marker.
                                        Date0 = Date0.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If

                            If InStr(Date1, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(1).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date1 = "" Then
                                            Date1 = Date1 & vbCrLf
                                            Fravar1 = Fravar1 & vbCrLf
                                        End If

                                        Date1 = Date1 & "SALG"
                                        Fravar1 = Fravar1 & "SALG"
                                        Date1 = Date1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)

                                    End If
                                End If
                            End If

                            If InStr(Date2, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(2).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date2 = "" Then
                                            Date2 = Date2 & vbCrLf
                                            Fravar2 = Fravar2 & vbCrLf
                                        End If

                                        Date2 = Date2 & "SALG"
                                        Fravar2 = Fravar2 & "SALG"
                                        Date2 = Date2.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If

                            If InStr(Date3, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(3).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date3 = "" Then
                                            Date3 = Date3 & vbCrLf
                                            Fravar3 = Fravar3 & vbCrLf
                                        End If

                                        Date3 = Date3 & "SALG"
                                        Fravar3 = Fravar3 & "SALG"
                                        Date3 = Date3.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)

                                    End If
                                End If
                            End If


                            If InStr(Date4, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(4).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date4 = "" Then
                                            Date4 = Date4 & vbCrLf
                                            Fravar4 = Fravar4 & vbCrLf
                                        End If

                                        Date4 = Date4 & "SALG"

                                        Fravar4 = Fravar4 & "SALG"
                                        Date4 = Date4.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If

                            If InStr(Date5, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(5).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date5 = "" Then
                                            Date5 = Date5 & vbCrLf
                                            Fravar5 = Fravar5 & vbCrLf
                                        End If

                                        Date5 = Date5 & "SALG"

                                        Fravar5 = Fravar5 & "SALG"
                                        Date5 = Date5.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)

                                    End If
                                End If
                            End If


                            If InStr(Date6, "SALG") = 0 Then
                                If datostrenge1.Tables("Ugeplan").Rows(6).Item("Dato").ToString = dskalender.Tables("Salg").Rows(i1).Item("Dato").ToString Then

                                    If ds2.Tables("Plan").Rows(i).Item("Nr").ToString = dskalender.Tables("Salg").Rows(i1).Item("Rum").ToString Then

                                        If Not Date6 = "" Then
                                            Date6 = Date6 & vbCrLf
                                            Fravar6 = Fravar6 & vbCrLf
                                        End If

                                        Date6 = Date6 & "SALG"

                                        Fravar6 = Fravar6 & "SALG"
                                        Date6 = Date6.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf + vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If

                        Next

                        Dim tooltips As String = ""

                        ' The kl value is appended to the function name in column 0 as "kl: ...",
                        ' not placed in a tooltip.
                        If ds2.Tables("Plan").Rows(i).Item("kl").ToString.Trim <> "" Then
                            tooltips = "kl: " & ds2.Tables("Plan").Rows(i).Item("kl").ToString
                        End If

                        Dim bemandingtext As String = ""
                        ' Week parity picks the column: Int(w)/2 equals Int(w/2) only for even w.
                        ' Week 14 gives 7 = 7, so Bemanding1; week 15 gives 7.5 against 7, so
                        ' Bemanding2. Substring(1, Length - 2) drops the first and last character,
                        ' so the value must be at least two characters long.
                        If Int(DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                            bemandingtext = ds2.Tables("Plan").Rows(i).Item("Bemanding1").ToString.Substring(1, ds2.Tables("Plan").Rows(i).Item("Bemanding1").ToString.Length - 2)
                        Else
                            bemandingtext = ds2.Tables("Plan").Rows(i).Item("Bemanding2").ToString.Substring(1, ds2.Tables("Plan").Rows(i).Item("Bemanding2").ToString.Length - 2)
                        End If

                        Dim showFunk As Boolean = True

                        ' A function is hidden when HideFunction is set and either every day's
                        ' text is blank or Fremmode_kategori is "-3". The decrement cancels the
                        ' Counter += 1 at the end of the pass, so Counter + Ekstrarow still
                        ' matches the rows actually added.
                        If (ds2.Tables("Plan").Rows(i).Item("HideFunction").ToString = "True" AndAlso Date0.Trim = "" AndAlso Date1.Trim = "" AndAlso Date2.Trim = "" AndAlso Date3.Trim = "" AndAlso Date4.Trim = "" AndAlso Date5.Trim = "" AndAlso Date6.Trim = "" AndAlso Date4.Trim = "" AndAlso Date5.Trim = "" AndAlso Date6.Trim = "") OrElse (ds2.Tables("Plan").Rows(i).Item("HideFunction").ToString = "True" AndAlso ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "-3") Then
                            showFunk = False
                            Counter -= 1
                        End If


                        ' KunPlanlagger functions are hidden from this grid as well, with the same
                        ' Counter decrement.
                        If ds2.Tables("Plan").Rows(i).Item("KunPlanlagger").ToString = "True" Then
                            showFunk = False
                            Counter -= 1
                        End If

                        If showFunk Then


                            ' Columns 1 to 14 alternate display text and raw string for days 0 to
                            ' 6; the values after them carry settings that later code reads back
                            ' by column name, such as MinFarve, MaxFarve and Fremmode_kategori.
                            DataGridView1.Rows.Add(ds2.Tables("Plan").Rows(i).Item("Navn") & " " & tooltips, Date0, Fravar, Date1, Fravar1, Date2, Fravar2, Date3, Fravar3, Date4, Fravar4, Date5, Fravar5, Date6, Fravar6, ds2.Tables("Plan").Rows(i).Item("Nr"), ds2.Tables("Plan").Rows(i).Item("Kontrol"), ds2.Tables("Plan").Rows(i).Item("Print"), ds2.Tables("Plan").Rows(i).Item("EjFjern"), bemandingtext, ds2.Tables("Plan").Rows(i).Item("MinFarve"), ds2.Tables("Plan").Rows(i).Item("Adskild"), ds2.Tables("Plan").Rows(i).Item("Fremmode_kategori"), ds2.Tables("Plan").Rows(i).Item("Alle_rette").ToString, ds2.Tables("Plan").Rows(i).Item("Type").ToString, ds2.Tables("Plan").Rows(i).Item("MaxFarve"), ds2.Tables("Plan").Rows(i).Item("Hent"))

                            ' DGV1ST is a side array indexed like the grid rows, holding settings
                            ' that are not grid columns; it must be large enough for every row
                            ' added.
                            DGV1ST(DataGridView1.Rows.Count - 1).CountFromFunctions = ds2.Tables("Plan").Rows(i).Item("CountFromFunctions").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Nr = ds2.Tables("Plan").Rows(i).Item("Nr").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).LookBackDays = ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Tlf = ds2.Tables("Plan").Rows(i).Item("Tlf").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Beskrivelse = ds2.Tables("Plan").Rows(i).Item("Beskrivelse").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Beskrivelse_link = ds2.Tables("Plan").Rows(i).Item("Beskrivelse_link").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Ugeplan_Beskrivelse = ds2.Tables("Plan").Rows(i).Item("Ugedag_Beskrivelse").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Print = ds2.Tables("Plan").Rows(i).Item("Print").ToString

                            Dim dFont = DataGridView1.DefaultCellStyle.Font

                            ' Each row font is a new Font built from the grid's default font with
                            ' only the style changed.
                            If ds2.Tables("Plan").Rows(i).Item("Bold").ToString = "True" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New Font(dFont.FontFamily, dFont.Size, FontStyle.Bold)
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New Font(dFont.FontFamily, dFont.Size, FontStyle.Regular)
                            End If


                            If ds2.Tables("Plan").Rows(i).Item("Tlf").ToString <> "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).ToolTipText = "Tlf: " & ds2.Tables("Plan").Rows(i).Item("Tlf").ToString
                            End If

                            ' The function cell's back colour is also stored in the cell Tag as a
                            ' Color; an empty setting falls back to WhiteSmoke.
                            If (ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString = "") Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = Color.WhiteSmoke
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = Color.WhiteSmoke
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = ColorTranslator.FromHtml(ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString)
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = ColorTranslator.FromHtml(ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString)
                            End If

                            Dim wantedT As Integer = 0
                            ' Count colours are applied only when the row's Aben cell is
                            ' non-empty; an empty Aben leaves the day cells uncoloured.
                            If Not DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString = "" Then


                                For L = 0 To 6

                                    ' For day L the display column is n - 1 = 2L + 1 and the raw
                                    ' column n = 2L + 2, and (n / 2) - 1 is L again. When
                                    ' Helligdage(L, 1) is "Hel" the wanted count uses index 7,
                                    ' otherwise L + 1. Example: L = 2 gives n = 6, columns 5 and
                                    ' 6, and index 3.
                                    Dim n = (L * 2) + 2
                                    If Helligdage((n / 2) - 1, 1) = "Hel" Then
                                        wantedT = Plan_funk.Antal_Fordel_til_rum(7, DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString)
                                    Else
                                        wantedT = Plan_funk.Antal_Fordel_til_rum(n / 2, DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString)
                                    End If

                                    ' "%" in the display text adds AntalEkstra_I_Funktion to the
                                    ' wanted count; "%%" also contains "%" but then forces the
                                    ' count to 0, so the order of these two tests matters.
                                    If InStr(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString, "%") > 0 Then
                                        wantedT += Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString)
                                    End If

                                    If InStr(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString, "%%") > 0 Then
                                        wantedT = 0
                                    End If

                                    ' The actual count is the number of "[" in the raw column:
                                    ' "[3][7]" has length 6 and 4 without brackets, giving 2.
                                    Dim somFravaer As Integer = DataGridView1.Rows(Counter + Ekstrarow).Cells(n).Value.ToString.Length - DataGridView1.Rows(Counter + Ekstrarow).Cells(n).Value.ToString.Replace("[", "").Length
                                    Dim MinColor = ColorTranslator.FromHtml(DataGridView1.Rows(Counter + Ekstrarow).Cells("MinFarve").Value.ToString)

                                    ' Below the wanted count the display cell gets MinFarve, above
                                    ' it MaxFarve; when both counts are 0 it turns LightGray
                                    ' instead.
                                    If wantedT > somFravaer Then
                                        DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = MinColor
                                    End If

                                    Dim MaxColor = ColorTranslator.FromHtml(DataGridView1.Rows(Counter + Ekstrarow).Cells("MaxFarve").Value.ToString)

                                    If wantedT < somFravaer Then
                                        DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = MaxColor
                                    End If

                                    If wantedT = 0 AndAlso somFravaer = 0 Then
                                        DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = Color.LightGray
                                    End If

                                Next

                            End If

                            ' A "SALG" marker colours that day's display column LightGreen,
                            ' overriding any count colour set just above.
                            If InStr(Date0, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(1).Style.BackColor = Color.LightGreen

                            If InStr(Date1, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(3).Style.BackColor = Color.LightGreen

                            If InStr(Date2, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(5).Style.BackColor = Color.LightGreen

                            If InStr(Date3, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(7).Style.BackColor = Color.LightGreen

                            If InStr(Date4, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(9).Style.BackColor = Color.LightGreen

                            If InStr(Date5, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(11).Style.BackColor = Color.LightGreen

                            If InStr(Date6, "SALG") > 0 Then DataGridView1.Rows(Counter + Ekstrarow).Cells(13).Style.BackColor = Color.LightGreen
                        End If

                    End If


                    ' bemandingtext2 and rc keep these defaults unless source plan data is read;
                    ' rc = 7 later signals that the other plan's full week was loaded and tooltips
                    ' can be built from it.
                    Dim bemandingtext2 As String = ""
                    Dim planvalgt As String = ""
                    Dim rc As Integer = 0


                    ' A non-empty Hent adds a "* " row for this function: a plan number means that
                    ' plan's week is read from Ugeplan, "-1" means the data comes from the web
                    ' service reply kept in ImportFunktioen.
                    If ds2.Tables("Plan").Rows(i).Item("Hent").ToString <> "" Then
                        ' arry holds one tooltip per day and is filled only from the web service
                        ' reply.
                        Dim arry(6) As String
                        If ds2.Tables("Plan").Rows(i).Item("Hent").ToString <> "-1" Then
                            ' A numeric Hent1 is a function Nr on plan Hent, so only its column is
                            ' selected; a Hent1 containing "[" selects all columns, because the
                            ' value is then searched for inside every function of that plan.
                            If IsNumeric(ds2.Tables("Plan").Rows(i).Item("Hent1").ToString) Then 'Kig efter en funktion på en ny plan
                                sql = "SELECT TOP 7 Koder_I_Nornetix, Dato, r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString & " FROM Ugeplan where dato >= " & DatoHelper.datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & DatoHelper.datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & ds2.Tables("Plan").Rows(i).Item("Hent") & " order by dato"
                            ElseIf InStr(ds2.Tables("Plan").Rows(i).Item("Hent1").ToString, "[") > 0 Then
                                sql = "SELECT TOP 7 * FROM Ugeplan where dato >= " & DatoHelper.datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & DatoHelper.datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & ds2.Tables("Plan").Rows(i).Item("Hent") & " order by dato"
                            End If
                            dsandenplan = connect_db.SQL_con(sql, "AndenPlan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
                            rc = dsandenplan.Tables("AndenPlan").Rows.Count

                            ' Only a complete seven-row week from the source plan is used;
                            ' otherwise every day shows the placeholder "- - - - - - - - -".
                            If rc = 7 Then
                                If InStr(ds2.Tables("Plan").Rows(i).Item("Hent1").ToString, "[") = 0 Then 'kig også efter en funktion på samme plan uden søgekriterier

                                    ' For Import_vikar "4", each day's source cell is appended to
                                    ' Dagens_vikar, while the source plan's codes, prefixed
                                    ' "(<Hent>)", are appended to Dagens_vikar_koder once per
                                    ' plan; a second function from the same plan adds cells but no
                                    ' codes.
                                    If ds2.Tables("Plan").Rows(i).Item("Import_vikar").ToString = "4" Then

                                        For i8 As Integer = 0 To 6
                                            If InStr(dagenskoder_loaded, "-" & ds2.Tables("Plan").Rows(i).Item("Hent").ToString & "-") = 0 Then
                                                Dagens_vikar_koder(i8) &= "(" & ds2.Tables("Plan").Rows(i).Item("Hent").ToString & ")" & dsandenplan.Tables("AndenPlan").Rows(i8).Item("Koder_I_Nornetix").ToString
                                            End If
                                            Dagens_vikar(i8) &= dsandenplan.Tables("AndenPlan").Rows(i8).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Next
                                        dagenskoder_loaded &= "-" & ds2.Tables("Plan").Rows(i).Item("Hent").ToString & "-"
                                    End If

                                    ' Source cells are read only when the week's Godkendt is set
                                    ' under ShowOnlyAcceptPlans, when ShowOnlyAcceptPlans is off,
                                    ' or when the logged-on user has "-<plannr>-" or a
                                    ' "-<plannr>(" entry valid on Datestart. Godkendt of this plan
                                    ' is tested, not that of the source plan; when the test fails
                                    ' the values set earlier in this pass are kept.
                                    If datostrenge1.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString <> "" AndAlso ShowOnlyAcceptPlans OrElse ShowOnlyAcceptPlans = False OrElse Plan_funk.Logon_user IsNot Nothing AndAlso (InStr(Plan_funk.Logon_user.Super, "-" & plannr & "-") > 0 OrElse Plan_funk.Logon_user IsNot Nothing AndAlso InStr(Plan_funk.Logon_user.Super, "-" & plannr & "(") > 0 AndAlso Plan_funk.FindUsersSuperPermitDateTo(Plan_funk.Logon_user.Super, plannr) >= Datestart.Value) Then 'det er som udgangspunkt IKKE TILLADT AT VISE FUNKTIONER PÅ ANDEN PLAN UDEN AT DET ER GODKENDT

                                        ' Defaults used when no active Ugeplanadmin row of the
                                        ' source plan matches Hent1.
                                        Dim andenInsertTime As String = "0"
                                        Dim andenStartInterval As String = ""
                                        Dim andenSlutInterval As String = ""
                                        Dim andenModetid As String = ""
                                        Dim startdato As Date = DatoHelper.datetodato(datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

                                        ' dsAllPlanAdmin is filled outside this method with admin
                                        ' rows of every plan; settings come from the row whose
                                        ' Aplan is Hent, whose Nr is Hent1 and whose range covers
                                        ' Datestart. If several match, the last one wins.
                                        For L9 As Integer = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start") = "20000101"
                                            End If

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut") = "30000101"
                                            End If

                                            If ds2.Tables("Plan").Rows(i).Item("Hent").ToString = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Aplan") Then
                                                If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Nr").ToString = ds2.Tables("Plan").Rows(i).Item("Hent1").ToString Then
                                                    If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start").ToString <= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then
                                                        If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut").ToString >= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then

                                                            If Int(DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(DatoHelper.Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                                                                bemandingtext2 = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Bemanding1").ToString.Substring(1, dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Bemanding1").ToString.Length - 2)
                                                            Else
                                                                bemandingtext2 = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Bemanding2").ToString.Substring(1, dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Bemanding2").ToString.Length - 2)
                                                            End If
                                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("InsertTime").ToString = "" Then
                                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("InsertTime") = 0
                                                            End If
                                                            andenInsertTime = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("InsertTime").ToString
                                                            andenStartInterval = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Start_interval").ToString
                                                            andenSlutInterval = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Slut_interval").ToString
                                                            andenModetid = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Modetid_avanceret").ToString

                                                        End If
                                                    End If
                                                End If
                                            End If

                                        Next

                                        ' The source strings go straight into the Fravar values,
                                        ' so the "* " row's raw columns show the other plan's data
                                        ' unchanged.
                                        Fravar = dsandenplan.Tables("AndenPlan").Rows(0).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar1 = dsandenplan.Tables("AndenPlan").Rows(1).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar2 = dsandenplan.Tables("AndenPlan").Rows(2).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar3 = dsandenplan.Tables("AndenPlan").Rows(3).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar4 = dsandenplan.Tables("AndenPlan").Rows(4).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar5 = dsandenplan.Tables("AndenPlan").Rows(5).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString
                                        Fravar6 = dsandenplan.Tables("AndenPlan").Rows(6).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString


                                        Dim hentlookbackdays = ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString

                                        ' The seven raw strings are joined with "-" for one code
                                        ' lookup. Each Replace halves a run of dashes, so four
                                        ' passes reduce up to 16 in a row to one: "a----b" becomes
                                        ' "a--b", then "a-b".
                                        Dim alle As String = (Fravar & "-" & Fravar1 & "-" & Fravar2 & "-" & Fravar3 & "-" & Fravar4 & "-" & Fravar5 & "-" & Fravar6).Replace("--", "-").Replace("--", "-").Replace("--", "-").Replace("--", "-")

                                        Dim ucAnden(6, 1) As String
                                        Dim uci As String() = New String(6) {}

                                        If ParameterGrouddata.UserCodeTableFromDate <= datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then
                                            ucAnden = CodeToFromDB.GetUserCodeFromDB(7, alle.Trim("-").Split("-"), datostrenge1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, False, False)
                                        End If

                                        ' Per day the code source follows the same cutoff as
                                        ' NorneTix_Koder: the code table on or after
                                        ' UserCodeTableFromDate, the source plan's
                                        ' Koder_I_Nornetix before it. The test uses this plan's
                                        ' day dates.
                                        For i1 As Integer = 0 To 6
                                            If ParameterGrouddata.UserCodeTableFromDate <= datostrenge1.Tables("Ugeplan").Rows(i1).Item("Dato").ToString Then
                                                uci(i1) = ucAnden(i1, 0)
                                            Else
                                                uci(i1) = dsandenplan.Tables("AndenPlan").Rows(i1).Item("Koder_I_Nornetix").ToString
                                            End If
                                        Next

                                        ' nr2brugerandenplanOnload builds each day's display text
                                        ' from the source raw string, the source plan number, the
                                        ' source function's timing settings and that day's codes.
                                        Date0 = nr2brugerandenplanOnload(Fravar.ToString, 0, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato, andenModetid, andenStartInterval, andenSlutInterval, uci(0), "-1", hentlookbackdays).ToString

                                        Date1 = nr2brugerandenplanOnload(Fravar1.ToString, 1, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(1), andenModetid, andenStartInterval, andenSlutInterval, uci(1), "-1", hentlookbackdays).ToString
                                        Date2 = nr2brugerandenplanOnload(Fravar2.ToString, 2, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(2), andenModetid, andenStartInterval, andenSlutInterval, uci(2), "-1", hentlookbackdays).ToString
                                        Date3 = nr2brugerandenplanOnload(Fravar3.ToString, 3, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(3), andenModetid, andenStartInterval, andenSlutInterval, uci(3), "-1", hentlookbackdays).ToString
                                        Date4 = nr2brugerandenplanOnload(Fravar4.ToString, 4, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(4), andenModetid, andenStartInterval, andenSlutInterval, uci(4), "-1", hentlookbackdays).ToString
                                        Date5 = nr2brugerandenplanOnload(Fravar5.ToString, 5, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(5), andenModetid, andenStartInterval, andenSlutInterval, uci(5), "-1", hentlookbackdays).ToString
                                        Date6 = nr2brugerandenplanOnload(Fravar6.ToString, 6, ds2.Tables("Plan").Rows(i).Item("Hent").ToString, andenInsertTime, startdato.AddDays(6), andenModetid, andenStartInterval, andenSlutInterval, uci(6), "-1", hentlookbackdays).ToString

                                    End If
                                Else
                                    'Tilføj også funktioner der er tilføjet kun hvor det gælder denne plan
                                    For i8 As Integer = 0 To 6
                                        ' For each day, every active function of plan Hent whose
                                        ' raw cell contains the Hent1 text adds a line "<function
                                        ' Navn> <text after the id>"; a day with no match shows
                                        ' "?".
                                        Dim tempnavn As String = ""
                                        For L9 As Integer = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1
                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start") = "20000101"
                                            End If

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut") = "30000101"
                                            End If

                                            If ds2.Tables("Plan").Rows(i).Item("Hent").ToString = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Aplan") Then
                                                If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Start").ToString <= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then
                                                    If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Funktions_Slut").ToString >= DatoHelper.datotodate(Datestart.Value.ToShortDateString) Then

                                                        ' InStr matches Hent1 anywhere in the cell string,
                                                        ' not only as a whole token.
                                                        If InStr(dsandenplan.Tables("AndenPlan").Rows(i8).Item("r" & dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Nr").ToString).ToString, ds2.Tables("Plan").Rows(i).Item("Hent1").ToString) > 0 Then
                                                            If Not tempnavn = "" Then
                                                                tempnavn &= vbCrLf
                                                            End If
                                                            Dim temp2 As String = DatoHelper.Get_text_after_userId1(dsandenplan.Tables("AndenPlan").Rows(i8).Item("r" & dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Nr").ToString).ToString, ds2.Tables("Plan").Rows(i).Item("Hent1").ToString, True)
                                                            tempnavn &= dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(L9).Item("Navn").ToString & " " & temp2
                                                        End If

                                                    End If
                                                End If
                                            End If

                                        Next

                                        If tempnavn = "" Then
                                            tempnavn = "?"
                                        End If

                                        ' tempnavn goes into the Date variable of day i8; the
                                        ' Fravar values are left as they were earlier in this
                                        ' pass.
                                        If i8 = 0
                                            Date0 = tempnavn
                                        End If

                                        If i8 = 1
                                            Date1 = tempnavn
                                        End If

                                        If i8 = 2
                                            Date2 = tempnavn
                                        End If

                                        If i8 = 3
                                            Date3 = tempnavn
                                        End If

                                        If i8 = 4
                                            Date4 = tempnavn
                                        End If

                                        If i8 = 5
                                            Date5 = tempnavn
                                        End If

                                        If i8 = 6
                                            Date6 = tempnavn
                                        End If
                                    Next

                                End If
                            Else
                                ' Placeholder text for every day when the source week is
                                ' incomplete.
                                Dim alledage As String = "- - - - - - - - -"
                                Date0 = alledage
                                Date1 = alledage
                                Date2 = alledage
                                Date3 = alledage
                                Date4 = alledage
                                Date5 = alledage
                                Date6 = alledage
                            End If

                        Else
                            'En Plan der henter på en anden plan men funktionen eksisterer ikke på den aktuelle plan.

                            Try
                                ' Reply fields are ";"-separated. Day d uses parts 2 + 3d and 4 +
                                ' 3d: the first is split on "ÿ" into display text and tooltip, the
                                ' second is the raw string, so day 6 reads parts 20 and 22. A ""
                                ' reply leaves every day empty through the length check, and any
                                ' exception, including a Nothing reply, lands in the Catch with
                                ' every day blanked.
                                Dim splittet() As String = ImportFunktioen(i, 2).Split(";")

                                Date0 = ""
                                Fravar = ""
                                Date1 = ""
                                Fravar1 = ""
                                Date2 = ""
                                Fravar2 = ""
                                Date3 = ""
                                Fravar3 = ""
                                Date4 = ""
                                Fravar4 = ""
                                Date5 = ""
                                Fravar5 = ""
                                Date6 = ""
                                Fravar6 = ""
                                planvalgt = ds2.Tables("Plan").Rows(i).Item("Navn").ToString

                                If splittet.Length >= 8 Then

                                    Dim dag0() = splittet(2).Split("ÿ")
                                    Date0 = dag0(0)
                                    If dag0.Length = 2 Then arry(0) = dag0(1)
                                    ' "[" becomes "[*" in the raw string; the "[" count used for
                                    ' the count colours is unchanged by this.
                                    Fravar = splittet(4).Replace("[", "[*")

                                    Dim dag1() = splittet(5).Split("ÿ")
                                    Date1 = dag1(0)
                                    If dag1.Length = 2 Then arry(1) = dag1(1)
                                    Fravar1 = splittet(7).Replace("[", "[*")

                                    Dim dag2() = splittet(8).Split("ÿ")
                                    Date2 = dag2(0)
                                    If dag2.Length = 2 Then arry(2) = dag2(1)
                                    Fravar2 = splittet(10).Replace("[", "[*")

                                    Dim dag3() = splittet(11).Split("ÿ")
                                    Date3 = dag3(0)
                                    If dag3.Length = 2 Then arry(3) = dag3(1)
                                    Fravar3 = splittet(13).Replace("[", "[*")

                                    Dim dag4() = splittet(14).Split("ÿ")
                                    Date4 = dag4(0)
                                    If dag4.Length = 2 Then arry(4) = dag4(1)
                                    Fravar4 = splittet(16).Replace("[", "[*")

                                    Dim dag5() = splittet(17).Split("ÿ")
                                    Date5 = dag5(0)
                                    If dag5.Length = 2 Then arry(5) = dag5(1)
                                    Fravar5 = splittet(19).Replace("[", "[*")

                                    Dim dag6() = splittet(20).Split("ÿ")
                                    Date6 = dag6(0)
                                    If dag6.Length = 2 Then arry(6) = dag6(1)
                                    Fravar6 = splittet(22).Replace("[", "[*")

                                End If

                            Catch ex As Exception
                                Date0 = ""
                                Fravar = ""
                                Date1 = ""
                                Fravar1 = ""
                                Date2 = ""
                                Fravar2 = ""
                                Date3 = ""
                                Fravar3 = ""
                                Date4 = ""
                                Fravar4 = ""
                                Date5 = ""
                                Fravar5 = ""
                                Date6 = ""
                                Fravar6 = ""
                            End Try
                        End If

                        ' The "* " row is labelled with the function's own Navn when it is marked
                        ' Hent_Fra_Anden_Plan, and with Hentnavn otherwise.
                        planvalgt = ds2.Tables("Plan").Rows(i).Item("Navn").ToString

                        If ds2.Tables("Plan").Rows(i).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                            planvalgt = ds2.Tables("Plan").Rows(i).Item("Hentnavn").ToString
                        End If

                        ' The "* " row uses "0" for Nr and Kontrol, empty values for several
                        ' setting columns, and bemandingtext2 from the source function, which
                        ' stays empty for web service rows.
                        DataGridView1.Rows.Add("* " & planvalgt, Date0, Fravar, Date1, Fravar1, Date2, Fravar2, Date3, Fravar3, Date4, Fravar4, Date5, Fravar5, Date6, Fravar6, "0", "0", ds2.Tables("Plan").Rows(i).Item("Print"), "", bemandingtext2, ds2.Tables("Plan").Rows(i).Item("MinFarve"), ds2.Tables("Plan").Rows(i).Item("Adskild"), "", "", ds2.Tables("Plan").Rows(i).Item("Type").ToString, ds2.Tables("Plan").Rows(i).Item("MaxFarve"), ds2.Tables("Plan").Rows(i).Item("Hent"))

                        DGV1ST(DataGridView1.Rows.Count - 1).CountFromFunctions = ds2.Tables("Plan").Rows(i).Item("CountFromFunctions").ToString
                        DGV1ST(DataGridView1.Rows.Count - 1).Nr = ds2.Tables("Plan").Rows(i).Item("Nr").ToString
                        DGV1ST(DataGridView1.Rows.Count - 1).LookBackDays = ds2.Tables("Plan").Rows(i).Item("LookBackDays").ToString
                        ' DGV1ST Hent is "-1" for every "* " row, whatever its source.
                        DGV1ST(DataGridView1.Rows.Count - 1).Hent = "-1"
                        DGV1ST(DataGridView1.Rows.Count - 1).Tlf = ds2.Tables("Plan").Rows(i).Item("Tlf").ToString

                        ' Only a "* " row added next to a normal row counts as extra; for
                        ' Hent_Fra_Anden_Plan functions it takes the normal row's place and the
                        ' Counter += 1 below accounts for it.
                        If ds2.Tables("Plan").Rows(i).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                            Ekstrarow += 1
                        End If

                        ' After the increment Counter + Ekstrarow points at the "* " row just
                        ' added, which is made read-only.
                        DataGridView1.Rows(Counter + Ekstrarow).ReadOnly = True

                        ' Font here is built from the form's font, not from the grid's default
                        ' font used for normal rows.
                        If ds2.Tables("Plan").Rows(i).Item("Bold").ToString = "True" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New Font(MyBase.Font.FontFamily, MyBase.Font.Size, FontStyle.Bold)
                        Else
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New Font(MyBase.Font.FontFamily, MyBase.Font.Size, FontStyle.Regular)
                        End If

                        Dim wantedT1 As Integer = 0
                        If Not DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString = "" Then

                            For L = 0 To 6
                                Dim n = (L * 2) + 2
                                If Helligdage((n / 2) - 1, 1) = "Hel" Then
                                    wantedT1 = Plan_funk.Antal_Fordel_til_rum(7, DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString)
                                Else
                                    wantedT1 = Plan_funk.Antal_Fordel_til_rum(n / 2, DataGridView1.Rows(Counter + Ekstrarow).Cells("Aben").Value.ToString)
                                End If

                                If InStr(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString, "%") > 0 Then
                                    wantedT1 += Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString)
                                End If

                                If InStr(DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Value.ToString, "%%") > 0 Then
                                    wantedT1 = 0
                                End If
                                Dim somFravaer As Integer = 0

                                ' A raw cell with no value counts as 0.
                                If DataGridView1.Rows(Counter + Ekstrarow).Cells(n).Value <> Nothing Then
                                    somFravaer = DataGridView1.Rows(Counter + Ekstrarow).Cells(n).Value.ToString.Length - DataGridView1.Rows(Counter + Ekstrarow).Cells(n).Value.ToString.Replace("[", "").Length
                                End If

                                ' Same colour rule as for normal rows: below the wanted count
                                ' MinFarve, above it MaxFarve, both zero LightGray.
                                Dim MinColor = ColorTranslator.FromHtml(DataGridView1.Rows(Counter + Ekstrarow).Cells("MinFarve").Value.ToString)

                                If wantedT1 > somFravaer Then
                                    DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = MinColor
                                End If

                                Dim MaxColor = ColorTranslator.FromHtml(DataGridView1.Rows(Counter + Ekstrarow).Cells("MaxFarve").Value.ToString)

                                If wantedT1 < somFravaer Then
                                    DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = MaxColor
                                End If

                                If wantedT1 = 0 AndAlso somFravaer = 0 Then
                                    DataGridView1.Rows(Counter + Ekstrarow).Cells(n - 1).Style.BackColor = Color.LightGray
                                End If

                            Next
                        End If
                        ' Tooltips from nr2navn are built only when the source week was read
                        ' completely and Hent1 is a function number.
                        If rc = 7 Then
                            If InStr(ds2.Tables("Plan").Rows(i).Item("Hent1").ToString, "[") = 0 Then
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Mandag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(0).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(0).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Tirsdag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(1).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(1).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Onsdag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(2).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(2).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Torsdag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(3).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(3).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Fredag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(4).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(4).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Lørdag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(5).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(5).Date), "0", False).ToString
                                DataGridView1.Rows(Counter + Ekstrarow).Cells("Søndag").ToolTipText = nr2navn(dsandenplan.Tables("AndenPlan").Rows(6).Item("r" & ds2.Tables("Plan").Rows(i).Item("Hent1").ToString).ToString, DatoHelper.datotodate(Datestart.Value.AddDays(6).Date), "0", False).ToString
                            End If
                        End If
                        ' Web service rows take their day tooltips from the second "ÿ" part kept
                        ' in arry; days without one get no tooltip text.
                        If ds2.Tables("Plan").Rows(i).Item("Hent").ToString = "-1" Then
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Mandag").ToolTipText = arry(0)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Tirsdag").ToolTipText = arry(1)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Onsdag").ToolTipText = arry(2)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Torsdag").ToolTipText = arry(3)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Fredag").ToolTipText = arry(4)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Lørdag").ToolTipText = arry(5)
                            DataGridView1.Rows(Counter + Ekstrarow).Cells("Søndag").ToolTipText = arry(6)
                        End If

                        ' Functions marked Hent_Fra_Anden_Plan skipped the normal-row styling, so
                        ' the "Tlf: " tooltip and the background colour are applied to their "* "
                        ' row here; the tooltip text is appended to any existing text.
                        If ds2.Tables("Plan").Rows(i).Item("Hent_Fra_Anden_Plan").ToString = "True" Then
                            If Not ds2.Tables("Plan").Rows(i).Item("Tlf").ToString = "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).ToolTipText += "Tlf: " & ds2.Tables("Plan").Rows(i).Item("Tlf").ToString
                            End If
                            If (ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString = "") Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = Color.WhiteSmoke
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = Color.WhiteSmoke
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = ColorTranslator.FromHtml(ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString)
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = ColorTranslator.FromHtml(ds2.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString)
                            End If
                        End If

                        ' Clears the source plan data before the next function row.
                        dsandenplan.Clear()

                    End If

                    ' Counted for every function in the date range, including hidden ones, whose
                    ' decrement cancels this.
                    Counter += 1
                End If

            End If

            ' AutoResizeRow resizes the last grid row on every pass, even when this pass added no
            ' row.
            i += 1

            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
            End If

        End While


        ' After the loop i equals loopantal, so Maxgridrow holds the number of function rows
        ' visited, not DataGridView1.Rows.Count.
        Maxgridrow = i

        i = 0

        ' Each day header is the Helligdage(d, 0) text, the fixed day label and the date Datestart
        ' + d.
        DataGridView1.Columns("Mandag").HeaderCell.Value = Helligdage(0, 0) & "Mandag " & vbCrLf & Datestart.Value.AddDays(0).Date
        DataGridView1.Columns("Tirsdag").HeaderCell.Value = Helligdage(1, 0) & "Tirsdag " & vbCrLf & Datestart.Value.AddDays(1).Date
        DataGridView1.Columns("Onsdag").HeaderCell.Value = Helligdage(2, 0) & "Onsdag " & vbCrLf & Datestart.Value.AddDays(2).Date
        DataGridView1.Columns("Torsdag").HeaderCell.Value = Helligdage(3, 0) & "Torsdag " & vbCrLf & Datestart.Value.AddDays(3).Date
        DataGridView1.Columns("Fredag").HeaderCell.Value = Helligdage(4, 0) & "Fredag " & vbCrLf & Datestart.Value.AddDays(4).Date
        DataGridView1.Columns("Lørdag").HeaderCell.Value = Helligdage(5, 0) & "Lørdag " & vbCrLf & Datestart.Value.AddDays(5).Date
        DataGridView1.Columns("Søndag").HeaderCell.Value = Helligdage(6, 0) & "Søndag " & vbCrLf & Datestart.Value.AddDays(6).Date

        ' The header Tag keeps the datotodate form of each day's date for code that reads the
        ' header.
        DataGridView1.Columns("Mandag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(0).Date)
        DataGridView1.Columns("Tirsdag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(1).Date)
        DataGridView1.Columns("Onsdag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(2).Date)
        DataGridView1.Columns("Torsdag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(3).Date)
        DataGridView1.Columns("Fredag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(4).Date)
        DataGridView1.Columns("Lørdag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(5).Date)
        DataGridView1.Columns("Søndag").HeaderCell.Tag = DatoHelper.datotodate(Datestart.Value.AddDays(6).Date)


        ' A day whose Helligdage(d, 1) is "Hel" gets Gold; otherwise an empty Helligdage(d, 0)
        ' gives Gainsboro and any other text LightGreen.
        Dim helligdagFarve As Color = Color.Gold
        If Helligdage(0, 1) = "Hel" Then
            DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(0, 0) = "" Then
            DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor = Color.LightGreen

        End If

        If Helligdage(1, 1) = "Hel" Then
            DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(1, 0) = "" Then
            DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        If Helligdage(2, 1) = "Hel" Then
            DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(2, 0) = "" Then
            DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        If Helligdage(3, 1) = "Hel" Then
            DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(3, 0) = "" Then
            DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        If Helligdage(4, 1) = "Hel" Then
            DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(4, 0) = "" Then
            DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        If Helligdage(5, 1) = "Hel" Then
            DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(5, 0) = "" Then
            DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        If Helligdage(6, 1) = "Hel" Then
            DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor = helligdagFarve
        ElseIf Helligdage(6, 0) = "" Then
            DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor = Color.Gainsboro
        Else
            DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor = Color.LightGreen
        End If

        ' tjek receives the finished grid, navn, Maxnavnid1 and both code arrays; its result is
        ' stored as text in SogtextSymbolExchange.
        SogtextSymbolExchange = Planread1_funk.tjek(DataGridView1, Symbol, navn, Maxnavnid1, NorneTix_Koder, NorneTix_Koder3uger).ToString


        For i6 As Integer = 0 To DataGridView1.Rows.Count - 1
            ' Rows with Fremmode_kategori "2" are sorted once more by SorterFravarCeller after the
            ' whole grid exists.
            If DataGridView1.Rows(i6).Cells("Fremmode_kategori").Value = "2" Then

                SorterFravarCeller(i6)

            End If

        Next

        DataGridView1.Refresh()

        ' TjekStatus runs only when the search box has text.
        If Not Sog.Text = "" Then
            TjekStatus("0", False)
        End If

        ' Any exception from Tjek_Exchange is ignored, so the loaded grid stays shown.
        Try
            Tjek_Exchange()
        Catch ex As Exception

        End Try

        ' With CheckBox1 unchecked the TypeListBox1 selection handler runs again over the new
        ' rows.
        If CheckBox1.Checked = False Then
            TypeListBox1_SelectedIndexChanged()
        End If

    End Sub

End Class
