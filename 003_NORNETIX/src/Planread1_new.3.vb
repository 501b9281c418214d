' Builds the read-only week view of one plan for the week chosen in the date controls, and runs
' again whenever Dateslut changes. It reads the plan's settings row to switch menus and flags. It
' builds per-user and per-day lists of employed and substitute staff, and collects code strings
' for a three-week window and for the week itself. Those codes come from the user-code table on
' and after UserCodeTableFromDate and from the Ugeplan rows before it. For each active function it
' adds a grid row of seven display and raw cell pairs, marks shifts offered for sale and colours
' cells against wanted staffing. Where a function pulls from another plan or from a web service
' queried once up front, it adds an extra read-only "* " row. Many results land in form fields
' (navn, NorneTix_Koder, the Hvem_er lists, DGV1ST, ImportFunktioen) that Planread1_funk.tjek and
' TjekStatus read at the end, so those fields must be filled before those calls.
Imports System.Net

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments: it works from plannr, Lokalnogle, Ugedato, Ugedato2 and Datestart as
    ''' they stand when the event fires. Ugedato and Ugedato2 go straight into SQL text and into
    ''' string comparisons with datotodate output, so they must be in the same date form that
    ''' datotodate produces.
    ''' </summary>
    Sub Plan_udfyld() Handles Dateslut.ValueChanged

        ' dagenskoder_loaded collects "-plan-" markers for plans whose codes were already added to
        ' Dagens_vikar_koder in this fill. Emptying it lets those codes be collected again for the
        ' new week.
        dagenskoder_loaded = ""
        ' Dagens_vikar and Dagens_vikar_koder are later extended with &= rather than assigned, so
        ' they are cleared here. Otherwise a new week's text would be appended to the previous
        ' week's.
        Array.Clear(Dagens_vikar, 0, Dagens_vikar.Length - 1)
        Array.Clear(Dagens_vikar_koder, 0, Dagens_vikar_koder.Length - 1)

        Plan_arbejdtidsregler.ShowKonfliks("", Me, datetodato(Ugedato, ""), 9, "")
        DataGridView2.Visible = False

        ' Starts the holiday worker without waiting for it. A run already in progress is left
        ' alone, and an exception from starting it is swallowed. Helligdage is read further down
        ' for cell colouring and for the day headers.
        Try
            If BGWorkerHelligdage.IsBusy = False Then

                BGWorkerHelligdage.RunWorkerAsync()

            End If
        Catch ex As Exception

        End Try

        Sog.Enabled = True
        ' Rows are cleared before the rebuild. The row index arithmetic with alle_x_fall and
        ' Ekstrarow below assumes the grid starts empty.
        DataGridView1.Rows.Clear()


        Dim ds As New DataSet
        Dim dsBruger As New DataSet
        Dim ds0 As New DataSet
        Dim dsPlanSetup As New DataSet
        Dim alle_x As Integer = 0
        Dim ds1 As New DataSet
        Dim ds_salg As New DataSet

        Dim sql As String
        Dim maxid As Integer
        Dim PlanSymbol As String
        Dim i As Integer
        Dim dag As Integer
        Dim alle_x_fall As Integer
        Dim alle_xb As Integer

        Dim godkendt_og_look_back_dato As Date

        Dim BrugerKoderDB As String(,)

        Dim koda, kodb, kodc, kodd, kode, kodf, kodg As String
        Dim koda_7, koda_8, koda_9, koda_10, koda_11, koda_12, koda_13 As String

        Dim itm As Object

        ' Plan settings
        sql = "Select * from [plan] where Lnogle = '" & Lokalnogle & "' and id = " & CInt(plannr)
        ' Exactly one settings row is expected for this customer key and plan id. Rows(0) is read
        ' without a row-count check, and CInt(plannr) needs a numeric plannr.
        dsPlanSetup = SQL_con(sql, "Plan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")

        ' Bit columns render as "True" or "False" through ToString, hence the string compare. This
        ' flag is only ever set to True in this method, so a True from an earlier fill stays in
        ' force.
        If dsPlanSetup.Tables("Plan").Rows(0).Item("ShowPersonPhoneNumberOnPlanReadonly").ToString = "True" Then
            ShowPersonPhoneNumberOnPlanReadonly = True
        End If

        ' The IsNumeric guard keeps the previous timer value when the column is empty or null, so
        ' the assignment below never sees a non-number.
        If IsNumeric(dsPlanSetup.Tables("Plan").Rows(0).Item("CheckInTimerShowPlanread").ToString) Then
            CheckInTimerShowPlanread = dsPlanSetup.Tables("Plan").Rows(0).Item("CheckInTimerShowPlanread")
        End If

        ' This branch only shows the check-in menu; there is no Else, so a menu shown for one plan
        ' stays visible after switching to a plan without CheckInCard.
        If dsPlanSetup.Tables("Plan").Rows(0).Item("CheckInCard").ToString = "True" Then
            CheckIndToolStripMenuItem.Visible = True
        End If

        If dsPlanSetup.Tables("Plan").Rows(0).Item("SortCellByTime").ToString = "True" Then
            SortCellByTime = True
        Else
            SortCellByTime = False
        End If

        ' The form caption becomes the plan name, and that name is then used in the log entry
        ' below. PlanSymbol is passed to Planread1_funk.tjek at the end of the method.
        Text = dsPlanSetup.Tables("Plan").Rows(0).Item("Navn").ToString
        PlanSymbol = dsPlanSetup.Tables("Plan").Rows(0).Item("Symbol").ToString
        ' Both values are kept as raw strings for other routines to read; they are not validated
        ' here.
        TaelSomAndenDag = dsPlanSetup.Tables("Plan").Rows(0).Item("TaelSomAndenDag").ToString
        VisAntalICelleBruger = dsPlanSetup.Tables("Plan").Rows(0).Item("VisAntalICelleBruger").ToString

        If dsPlanSetup.Tables("Plan").Rows(0).Item("ShowOnlyAcceptPlans").ToString = "True" Then
            ShowOnlyAcceptPlans = True
        Else
            ShowOnlyAcceptPlans = False
        End If

        If dsPlanSetup.Tables("Plan").Rows(0).Item("WishPlanActive").ToString = "True" Then
            OenskePlanToolStripMenuItem.Visible = True
        Else
            OenskePlanToolStripMenuItem.Visible = False
        End If

        If dsPlanSetup.Tables("Plan").Rows(0).Item("ShowCodeAndPay").ToString = "True" Then
            ShowCodeAndPay = True
        Else
            ShowCodeAndPay = False
        End If

        If dsPlanSetup.Tables("Plan").Rows(0).Item("FrihedAnsogning").ToString = "True" Then
            ForespoergselToolStripMenuItem.Visible = True
            ForespørgselOmFrihedToolStripMenuItem.Visible = True
        Else
            ForespoergselToolStripMenuItem.Visible = False
            ForespørgselOmFrihedToolStripMenuItem.Visible = False
        End If

        ' OverviewAllPermission is set to "A1" when changes are allowed, but the Else branch does
        ' not reset it, so it keeps whatever value it had before.
        If dsPlanSetup.Tables("Plan").Rows(0).Item("ChangeOnReadonlyPlan").ToString = "True" Then
            LoginButton.Visible = True
            OverviewAllPermission = "A1"
        Else
            LoginButton.Visible = False
        End If

        ' Records that this plan's week was opened read-only, using the current search text and
        ' the start date in datotodate form.
        Loginform_SUB.FullLog("Ugeplan (" & Text & ")", Sog.Text, "Readonly", datotodate(Datestart.Value))

        ' And binds tighter than Or in SQL, so this reads (customer and aktive = 1) or (customer
        ' and aktive = 3). The customer test is repeated so that both halves are limited to
        ' Lokalnogle.
        sql = "SELECT Id1,id,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & Lokalnogle & "' and aktive = 1 or  Lnogle = '" & Lokalnogle & "' and aktive = 3  order by id"
        dsBruger = SQL_con(sql, "Bruger", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
        Allemaxnavnid1 = dsBruger.Tables("Bruger").Rows.Count
        ' Upper bounds are inclusive, so there is one spare user row. In the second index, 0 holds
        ' Id1, 1 holds id, 2 to 8 hold days 0 to 6 counted from Datestart, and 10 holds
        ' Plan_Ansat. The third index, 0 or 1, holds the two per-day flags.
        ReDim allenavn(Allemaxnavnid1, 10, 1)

        Do While alle_x < Allemaxnavnid1

            allenavn(alle_x, 0, 0) = dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString
            allenavn(alle_x, 1, 0) = dsBruger.Tables("Bruger").Rows(alle_x).Item("id").ToString
            ' itm is late-bound (declared As Object), so member names such as PlanAnsat are
            ' resolved at run time.
            itm = New SingleUser

            ' The lookup fills itm in place from the cached user list. The next line then
            ' overwrites the joined Plan_Ansat column in the in-memory table with the cached
            ' value, so this array and Ansat_Vikar_7_dage both see the cached value rather than
            ' the database column.
            All_Users.GetSingelUserFromId1(itm, allenavn(alle_x, 0, 0))
            dsBruger.Tables("Bruger").Rows(alle_x).Item("Plan_Ansat") = itm.PlanAnsat
            allenavn(alle_x, 10, 0) = dsBruger.Tables("Bruger").Rows(alle_x).Item("Plan_Ansat").ToString
            ' The helper returns seven comma-separated day entries, each made of "|"-separated
            ' parts. For example, "1|0|x" for a day stores 1 at flag 0 and 0 at flag 1 for that
            ' day. A reply with fewer than seven entries or fewer than two parts would make the
            ' indexing below throw.
            Dim cy As String() = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), dsBruger.Tables("Bruger").Rows(alle_x).Item("Plan_Ansat").ToString, CInt(plannr), itm).ToString.Split(",")

            For dag = 0 To 6
                Dim subcy As String() = cy(dag).Split("|")
                allenavn(alle_x, 2 + dag, 0) = subcy(0)
                allenavn(alle_x, 2 + dag, 1) = subcy(1)


            Next

            alle_x += 1
        Loop
        ' The DataSet is emptied before the second user query reuses the same variable and table
        ' name.
        dsBruger.Reset()
        alle_x = 0

        ' Narrower than the first query: only aktive = 1, a non-empty ID, and Plan_Ansat
        ' containing ",<plan>|". For plan 5 the pattern is '%,5|%', which matches ",5|" but not
        ' ",15|", because the comma must sit right before the number.
        sql = "SELECT Id1,id,Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & Lokalnogle & "' and Aktive = 1 and ID <> '' and Plan_Ansat like '%," & CInt(plannr) & "|%'   order by id"
        dsBruger = SQL_con(sql, "Bruger", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
        ' The navn array is not resized in this method, so its existing bounds must already cover
        ' Maxnavnid1 rows and index 9.
        Maxnavnid1 = dsBruger.Tables("Bruger").Rows.Count

        ' The employed and substitute lists are rebuilt from scratch for each fill because the
        ' loop below only appends to them.
        Hvem_er_ansat_denne_uge = ""
        For o = 0 To 6
            Hvem_er_ansat_denne_dag(o) = ""
            Hvem_er_ansat_denne_dag_ID(o) = ""
            Hvem_er_vikar_denne_dag(o) = ""
        Next
        Do While alle_x < Maxnavnid1
            ' A fresh SingleUser per user keeps values from one user out of the next lookup.
            Dim itm1 As Object

            itm1 = New SingleUser
            All_Users.GetSingelUserFromId1(itm1, dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString)
            navn(alle_x, 0, 0) = dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString
            navn(alle_x, 1, 0) = dsBruger.Tables("Bruger").Rows(alle_x).Item("id").ToString

            Dim cy As String() = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), dsBruger.Tables("Bruger").Rows(alle_x).Item("Plan_Ansat").ToString, CInt(plannr), itm1).ToString.Split(",")

            For dag = 0 To 6
                Dim subcy As String() = cy(dag).Split("|")

                ' A day counts as employed when the first flag is 1 and the second is 0. VB
                ' converts the string parts to numbers for these comparisons, so "1" equals 1. The
                ' user's Id1 is appended to the day as "[Id1]" and the id as ",id,", which gives
                ' search-friendly delimiters such as "[12][34]" and ",7,,9,".
                If subcy(0) = 1 AndAlso subcy(1) = 0 Then
                    Hvem_er_ansat_denne_dag(dag) &= "[" & dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "]"
                    Hvem_er_ansat_denne_dag_ID(dag) &= "," & dsBruger.Tables("Bruger").Rows(alle_x).Item("id").ToString & ","
                    ' The dashes on both sides make the search match whole ids. For example, with
                    ' the week list "12-34-", the wrapped text is "-12-34--" and the search for
                    ' user 3 is "-3-". It is not found, so 3 is added, whereas a plain search for
                    ' "3" would have matched inside "34".
                    If InStr("-" & Hvem_er_ansat_denne_uge & "-", "-" & dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "-") = 0 Then
                        Hvem_er_ansat_denne_uge &= dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "-"
                    End If
                End If
                ' Substitute days go into their own per-day list but also into the week list.
                ' Hvem_er_ansat_denne_uge therefore holds both groups and serves as the user list
                ' for the code lookups further down.
                If subcy(1) = 1 Then
                    Hvem_er_vikar_denne_dag(dag) &= "[" & dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "]"
                    If InStr("-" & Hvem_er_ansat_denne_uge & "-", "-" & dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "-") = 0 Then
                        Hvem_er_ansat_denne_uge &= dsBruger.Tables("Bruger").Rows(alle_x).Item("Id1").ToString & "-"
                    End If
                End If

                ' navn uses the same layout as allenavn, so code that reads either array can use
                ' the same indexes.
                navn(alle_x, 2 + dag, 0) = subcy(0)
                navn(alle_x, 2 + dag, 1) = subcy(1)

                ' Index 9 is rewritten on every day of the loop, so after the loop it holds the
                ' third part from day 6, with the user's Plan_Ansat beside it.
                navn(alle_x, 9, 0) = subcy(2)
                navn(alle_x, 9, 1) = dsBruger.Tables("Bruger").Rows(alle_x).Item("Plan_Ansat").ToString
            Next

            AllePaaPlan(dag) &= ",[" & navn(alle_x, 0, 0) & "]" & ","
            alle_x += 1


        Loop

        alle_x = 0

        ' tjek vores plan

        If Sorter = "Sorter1" Then
            ' Sorter picks the grouping column, which decides the order of function rows and
            ' therefore the order of grid rows. Overskrift = '0' leaves heading rows out of the
            ' grid.
            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & CInt(plannr) & " and Lnogle = '" & Lokalnogle & "' and Overskrift = '0' order by Gruppenr"
        Else
            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & CInt(plannr) & " and Lnogle = '" & Lokalnogle & "' and Overskrift = '0' order by Gruppenr1"
        End If


        ds = SQL_con(sql, "Plan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
        ' maxid is the number of function rows and bounds the main loop below; it is set to 0
        ' further down for weeks older than five years.
        maxid = ds.Tables("Plan").Rows.Count


        'Load text in the 21 user cells
        If UserCodeTableFromDate <= datotodate(datetodato(Ugedato2, "").AddDays(7)) Then
            BrugerKoderDB = CodeToFromDB.GetUserCodeFromDB(21, Hvem_er_ansat_denne_uge.Trim("-").Split("-"), datotodate(datetodato(Ugedato, "").AddDays(-7)), False, False)
        End If


        ' These are the fallback codes for days before UserCodeTableFromDate, taken from the same
        ' three-week window as the lookup above.
        sql = "SELECT TOP 21 Koder_I_Nornetix, Dato FROM Ugeplan where Dato >= " & datotodate(datetodato(Ugedato, "").AddDays(-7)) & " and Dato <= " & datotodate(datetodato(Ugedato2, "").AddDays(7)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & CInt(plannr) & " order by Dato"
        ds0 = SQL_con(sql, "Ugeplan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")

        ' Day 0 of the window is one week before Ugedato. So x = 7 is Ugedato itself, and x = 14
        ' is the start of the following week.
        godkendt_og_look_back_dato = datetodato(Ugedato, "").AddDays(-7)

        For x = 0 To 20


            ' The source is chosen per day. If UserCodeTableFromDate falls inside the window,
            ' earlier days take their codes from Ugeplan rows and later days from BrugerKoderDB. A
            ' day with neither a table code nor a matching Ugeplan row keeps whatever
            ' NorneTix_Koder3uger held before, because the array is not cleared here.
            If UserCodeTableFromDate <= datotodate(godkendt_og_look_back_dato.AddDays(x)) Then
                NorneTix_Koder3uger(x) = BrugerKoderDB(x, 0)
            Else

                For i1 = 0 To ds0.Tables("Ugeplan").Rows.Count - 1

                    ' Matching is by date value, not row position, because days without a Ugeplan
                    ' row would shift the positions.
                    If godkendt_og_look_back_dato.AddDays(x) = datetodato(ds0.Tables("Ugeplan").Rows(i1).Item("Dato").ToString, "") Then
                        NorneTix_Koder3uger(x) = ds0.Tables("Ugeplan").Rows(i1).Item("Koder_I_Nornetix").ToString

                    End If
                Next

            End If

        Next
        ds0.Reset()

        ' Fetches this week's day rows. The code below reads Rows(0) to Rows(6) as days 0 to 6,
        ' with Rows(0).Dato as the first date.
        sql = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & CInt(plannr) & " order by Dato"
        ds0 = SQL_con(sql, "Ugeplan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")


        ' With no rows the week has not been created. The message is shown, search is disabled and
        ' the method stops with an empty grid; the headers and the later checks are not updated.
        If ds0.Tables("Ugeplan").Rows.Count = 0 Then
            MsgBox("Ugen er ikke oprettet")
            Sog.Enabled = False
            Exit Sub

        End If

        ' A non-empty Godkendt value means the week is released: the form keeps its normal colour
        ' and the box turns green with the value as its tooltip. Otherwise the form and the box
        ' turn red with the text "Ikke frigivet".
        TextBox4.Text = ds0.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString
        If ds0.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString <> "" Then
            Me.BackColor = SystemColors.Control
            TextBox4.BackColor = Color.Green
            Me.ToolTip1.SetToolTip(Me.TextBox4, ds0.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString)
        Else
            TextBox4.BackColor = Color.Red
            Me.BackColor = Color.Red
            Me.ToolTip1.SetToolTip(Me.TextBox4, "Ikke frigivet")
            TextBox4.Text = "Ikke frigivet"
        End If

        i = 0
        Dim LastDateUpdated2 As New Date
        Dim LastDateUpdated As New Date
        Dim LastUpdatedFrom As String = ""
        ' UserCode holds seven days by two values. It is filled from the code table only when the
        ' first day of the week is on or after UserCodeTableFromDate.
        Dim UserCode As String(,) = New String(6, 1) {}

        If UserCodeTableFromDate <= ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then
            UserCode = CodeToFromDB.GetUserCodeFromDB(7, Hvem_er_ansat_denne_uge.Trim("-").Split("-"), ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString, False, False)
        End If

        Do While i < 7

            ' PlanAendret keeps each day's raw change stamp for code elsewhere in the form.
            PlanAendret(i) = ds0.Tables("Ugeplan").Rows(i).Item("andret").ToString


            ' This is the same cutoff rule as for the three-week array, applied to this week's
            ' NorneTix_Koder, which the cell converters below receive day by day.
            If UserCodeTableFromDate <= ds0.Tables("Ugeplan").Rows(i).Item("Dato").ToString Then
                NorneTix_Koder(i) = UserCode(i, 0)
            Else
                NorneTix_Koder(i) = ds0.Tables("Ugeplan").Rows(i).Item("Koder_I_Nornetix").ToString
            End If
            ' CheckInCodes comes only from the row dated today. A week that does not contain today
            ' leaves the previous value in place.
            If ds0.Tables("Ugeplan").Rows(i).Item("Dato").ToString = datotodate(Date.Now) Then
                CheckInCodes = ds0.Tables("Ugeplan").Rows(i).Item("CheckIn").ToString
            End If

            ' A string compare with > "" is a non-empty test. The stamp is converted to a Date
            ' implicitly, and the latest stamp and its editor are kept. If no day has a stamp,
            ' LastDateUpdated keeps the default Date value, and that is what the label shows.
            If ds0.Tables("Ugeplan").Rows(i).Item("andret").ToString > "" Then
                LastDateUpdated2 = ds0.Tables("Ugeplan").Rows(i).Item("andret").ToString

                If LastDateUpdated2 > LastDateUpdated Then

                    LastDateUpdated = LastDateUpdated2
                    LastUpdatedFrom = ds0.Tables("Ugeplan").Rows(i).Item("andret_af").ToString

                End If
            End If

            i += 1
        Loop

        Dim DateEliment As String = ""

        If LastDateUpdated.ToShortDateString = Date.Now.ToShortDateString Then

            DateEliment = "I dag"

        Else
            DateEliment = LastDateUpdated.ToShortDateString

        End If


        Sidst.Text = "Sidst redigeret: " & DateEliment & " kl: " & LastDateUpdated.ToShortTimeString & " af " & LastUpdatedFrom


        '-----Vagt til salg

        sql = "SELECT * FROM Vagtersalgtilbyd where [Plan] = " & CInt(plannr) & " and Lnogle = '" & Lokalnogle & "' and Antal > 0"
        ' Sale offers with Antal > 0 for this plan are loaded for any date. Each one is matched to
        ' a day and function inside the main loop.
        ds_salg = SQL_con(sql, "Salg", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
        Sog.Enabled = True

        ' The grid row index is alle_x_fall + Ekstrarow, and it always points at the row added
        ' last. For example, function A adds a normal row (index 0 + 0 = 0) and an import row,
        ' after which Ekstrarow becomes 1 (index 0 + 1 = 1). alle_x_fall then becomes 1, so
        ' function B's normal row is index 1 + 1 = 2.
        Ekstrarow = 0
        alle_x_fall = 0

        ' This is a string compare against the datotodate form. For weeks more than five years
        ' back, maxid is zeroed so no function rows are built, though the headers are still
        ' written.
        If Ugedato < datotodate(Date.Now.AddYears(-5)) Then
            maxid = 0
        End If
        ' ImportFunktioen is indexed like the rows of ds, so ImportFunktioen(alle_x, 2) later
        ' holds the service reply for function row alle_x. It is cleared so that a previous week's
        ' reply cannot appear.
        Array.Clear(ImportFunktioen, 0, ImportFunktioen.Length - 1)
        Dim hentKilder As String = ""

        For y = 0 To ds.Tables("Plan").Rows.Count - 1
            ' Only non-numeric Hent1 values of functions active on the week's start date are
            ' recorded. Among those, values containing "[" are stored but not sent to the service,
            ' because the "[" form is resolved from the other plan's own week further down.
            If ds.Tables("Plan").Rows(y).Item("Hent1").ToString <> "" Then
                If Not IsNumeric(ds.Tables("Plan").Rows(y).Item("Hent1").ToString) Then
                    If ds.Tables("Plan").Rows(y).Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) Then
                        If ds.Tables("Plan").Rows(y).Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then
                            ImportFunktioen(y, 0) = ds.Tables("Plan").Rows(y).Item("Nr")
                            ImportFunktioen(y, 1) = ds.Tables("Plan").Rows(y).Item("Hent1")
                            ImportFunktioen(y, 2) = ""
                            If InStr(ds.Tables("Plan").Rows(y).Item("Hent1").ToString, "[") = 0 Then
                                ' Keys are joined with character 253 as the separator, and the
                                ' trailing separator is trimmed after the loop. For example, A, B
                                ' becomes "A" & Chr(253) & "B".
                                hentKilder += ds.Tables("Plan").Rows(y).Item("Hent1") & Chr(253)
                            End If

                        End If
                    End If
                End If
            End If
        Next

        If hentKilder <> "" Then
            hentKilder = hentKilder.Trim(Chr(253))

            ' This sets TLS 1.2 for the whole process before the SOAP call.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12



            Dim ws_f As New NORNETIX.GetParameterFromWebservice.GetParameterSoapClient
            ' An 8-second limit applies to the call. A timeout exception is not caught here, so
            ' Plan_udfyld ends after the Finally block closes the client.
            ws_f.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 8)
            Dim AuthF As New NORNETIX.GetParameterFromWebservice.AuthenticationHeader
            ' The service credentials come from ParameterGrouddata and travel in the SOAP
            ' authentication header.
            AuthF.UserName = ParameterGrouddata.WsAuthUsername
            AuthF.Password = ParameterGrouddata.WsAuthPassword

            Try
            ' The reply holds entries separated by character 253, each shaped "key;rest". For an
            ' entry "K;x;y", the first function whose Hent1 contains "K" gets "x;y" stored in slot
            ' 2. Exit For gives each entry to one row only.
            Dim result As String() = ws_f.GetFunctionForAWeekV3(AuthF, Lokalnogle, hentKilder, datotodate(Datestart.Value.Date), "Readonly").Split(Chr(253))
            For t = 0 To result.Length - 1

                Dim t_string As String() = result(t).Split(";")
                For i1 = 0 To ds.Tables("Plan").Rows.Count - 1
                    ' InStr tests containment, not equality. Rows are tried in ds order, and the
                    ' first Hent1 that contains the key wins.
                    If InStr(ImportFunktioen(i1, 1), t_string(0)) > 0 Then
                        ImportFunktioen(i1, 2) = result(t).Replace(t_string(0) & ";", "")

                        Exit For
                    End If
                Next
            Next
            Finally
                ' The client is closed in Finally, so the channel is released even when the call
                ' or the parsing throws.
                CloseClient(ws_f)
            End Try
        End If

        '--------

        Do While alle_x < maxid


            ' These strings are declared once for the whole method, so they are reset for every
            ' function row; otherwise a skipped branch would leave the previous function's cells
            ' in place.
            koda = ""
            kodb = ""
            kodc = ""
            kodd = ""
            kode = ""
            kodf = ""
            kodg = ""

            koda_7 = ""
            koda_8 = ""
            koda_9 = ""
            koda_10 = ""
            koda_11 = ""
            koda_12 = ""
            koda_13 = ""


            ' Empty limits become 20000101 and 30000101 and are written back into the DataTable.
            ' The string comparisons below then treat the function as active for any week in the
            ' datotodate form.
            If ds.Tables("Plan").Rows(alle_x).Item("Funktions_Start").ToString = "" Then
                ds.Tables("Plan").Rows(alle_x).Item("Funktions_Start") = "20000101"
            End If

            If ds.Tables("Plan").Rows(alle_x).Item("Funktions_Slut").ToString = "" Then
                ds.Tables("Plan").Rows(alle_x).Item("Funktions_Slut") = "30000101"
            End If

            ' An inactive function adds no grid row and does not advance alle_x_fall, so the row
            ' index invariant is unaffected.
            If ds.Tables("Plan").Rows(alle_x).Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) Then


                If ds.Tables("Plan").Rows(alle_x).Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then

                    ' A function marked "True" here has no normal row of its own: only the "* "
                    ' import row further down is added for it.
                    If ds.Tables("Plan").Rows(alle_x).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then


                        ' The week's content is shown if the week is released while
                        ' ShowOnlyAcceptPlans is on, or if ShowOnlyAcceptPlans is off. A logged-on
                        ' user whose Super contains "-plan-" also sees it, as does one whose Super
                        ' contains "-plan(" with a permit date on or after Datestart. For plan 5,
                        ' a Super of "-3-5-" qualifies. When none of these holds, the cells stay
                        ' empty but the row is still added unless it is hidden below.
                        If (ds0.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString <> "" AndAlso ShowOnlyAcceptPlans = True) OrElse (ShowOnlyAcceptPlans = False) _
                                OrElse (ShowOnlyAcceptPlans = True AndAlso Logon_user IsNot Nothing AndAlso (InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (InStr(Logon_user.Super, "-" & plannr & "(") > 0 AndAlso FindUsersSuperPermitDateTo(Logon_user.Super, plannr) >= Datestart.Value))) Then

                            Dim interval_StartTime As String = ds.Tables("Plan").Rows(alle_x).Item("Start_interval").ToString
                            Dim interval_StopTime As String = ds.Tables("Plan").Rows(alle_x).Item("Slut_interval").ToString
                            Dim Modtid_avanceret As String = ds.Tables("Plan").Rows(alle_x).Item("Modetid_avanceret").ToString


                            ' This is the base date for day offsets: day d is computed as this
                            ' date plus d days, so it lines up with Rows(d) only if the week has
                            ' seven consecutive rows.
                            Dim starttdaens_dato2 As Date = datetodato(ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

                            ' A missing InsertTime is stored as 0 so that the ToString passed to
                            ' nr2onload is never empty.
                            If ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString = "" Then
                                ds.Tables("Plan").Rows(alle_x).Item("InsertTime") = 0
                            End If

                            ' For each day, nr2onload reads the function's column "r" + Nr from
                            ' that day's row and returns the raw text kept in the hidden column
                            ' beside the display cell. It also gets the day index, date, interval,
                            ' meeting settings, day codes and category.
                            koda = nr2onload(ds0.Tables("Ugeplan").Rows(0).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 0, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2, Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(0).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kodb = nr2onload(ds0.Tables("Ugeplan").Rows(1).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 1, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(1), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(1).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kodc = nr2onload(ds0.Tables("Ugeplan").Rows(2).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 2, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(2), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(2).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kodd = nr2onload(ds0.Tables("Ugeplan").Rows(3).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 3, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(3), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(3).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kode = nr2onload(ds0.Tables("Ugeplan").Rows(4).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 4, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(4), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(4).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kodf = nr2onload(ds0.Tables("Ugeplan").Rows(5).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 5, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(5), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(5).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            kodg = nr2onload(ds0.Tables("Ugeplan").Rows(6).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString).ToString, 6, ds.Tables("Plan").Rows(alle_x).Item("InsertTime").ToString, starttdaens_dato2.AddDays(6), Modtid_avanceret, interval_StartTime, interval_StopTime, NorneTix_Koder(6).ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)

                            ' The display text is derived from the raw text after trimming outer
                            ' commas and collapsing doubles. For example, ",12,,34," becomes
                            ' "12,34" before nr2bruger turns it into the visible cell text.
                            koda_7 = nr2bruger(koda.Trim(",").Replace(",,", ","), 0, NorneTix_Koder(0).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_8 = nr2bruger(kodb.Trim(",").Replace(",,", ","), 1, NorneTix_Koder(1).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_9 = nr2bruger(kodc.Trim(",").Replace(",,", ","), 2, NorneTix_Koder(2).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_10 = nr2bruger(kodd.Trim(",").Replace(",,", ","), 3, NorneTix_Koder(3).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_11 = nr2bruger(kode.Trim(",").Replace(",,", ","), 4, NorneTix_Koder(4).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_12 = nr2bruger(kodf.Trim(",").Replace(",,", ","), 5, NorneTix_Koder(5).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)
                            koda_13 = nr2bruger(kodg.Trim(",").Replace(",,", ","), 6, NorneTix_Koder(6).ToString, ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString, ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString)


                            ' Cells of category "2" are ordered with the SortI_Fravaer setting.
                            If ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString = "2" Then

                                koda_7 = SorterCelle(koda_7, SortI_Fravaer, "")
                                koda_8 = SorterCelle(koda_8, SortI_Fravaer, "")
                                koda_9 = SorterCelle(koda_9, SortI_Fravaer, "")
                                koda_10 = SorterCelle(koda_10, SortI_Fravaer, "")
                                koda_11 = SorterCelle(koda_11, SortI_Fravaer, "")
                                koda_12 = SorterCelle(koda_12, SortI_Fravaer, "")
                                koda_13 = SorterCelle(koda_13, SortI_Fravaer, "")

                            End If


                            ' The jump skips the time sort for category "2" cells, which were
                            ' already sorted above, and when the plan setting SortCellByTime is
                            ' off.
                            If ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString = "2" OrElse SortCellByTime = False Then GoTo End_no_By_Time
                            koda_7 = SorterCelle(koda_7, "Tid", "")
                            koda_8 = SorterCelle(koda_8, "Tid", "")
                            koda_9 = SorterCelle(koda_9, "Tid", "")
                            koda_10 = SorterCelle(koda_10, "Tid", "")
                            koda_11 = SorterCelle(koda_11, "Tid", "")
                            koda_12 = SorterCelle(koda_12, "Tid", "")
                            koda_13 = SorterCelle(koda_13, "Tid", "")


End_no_By_Time:
                        End If

                        ' ----Tjek salg-----#

                        Do While alle_xb < ds_salg.Tables("Salg").Rows.Count

                            ' Every sale offer is compared with all seven days. The InStr guard
                            ' stops a second offer for the same day and function from adding
                            ' another "SALG". The marker is added to both the display and the raw
                            ' text, and the Replace collapses a doubled line break left when the
                            ' display text already ended in one.
                            If InStr(koda_7, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_7 <> "" Then
                                            koda_7 &= vbCrLf
                                            koda &= vbCrLf
                                        End If
                                        koda_7 &= "SALG"
                                        koda &= "SALG"
                                        koda_7 = koda_7.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_8, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(1).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_8 <> "" Then
                                            koda_8 &= vbCrLf
                                            kodb &= vbCrLf
                                        End If
                                        koda_8 &= "SALG"
                                        kodb &= "SALG"
                                        koda_8 = koda_8.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_9, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(2).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_9 <> "" Then
                                            koda_9 &= vbCrLf
                                            kodc &= vbCrLf
                                        End If
                                        koda_9 &= "SALG"
                                        kodc &= "SALG"
                                        koda_9 = koda_9.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_10, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(3).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_10 <> "" Then
                                            koda_10 &= vbCrLf
                                            kodd &= vbCrLf
                                        End If
                                        koda_10 &= "SALG"
                                        kodd &= "SALG"
                                        koda_10 = koda_10.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_11, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(4).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_11 <> "" Then
                                            koda_11 &= vbCrLf
                                            kode &= vbCrLf
                                        End If
                                        koda_11 &= "SALG"
                                        kode &= "SALG"
                                        koda_11 = koda_11.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_12, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(5).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_12 <> "" Then
                                            koda_12 &= vbCrLf
                                            kodf &= vbCrLf
                                        End If
                                        koda_12 &= "SALG"
                                        kodf &= "SALG"
                                        koda_12 = koda_12.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If
                            If InStr(koda_13, "SALG") = 0 Then
                                If ds0.Tables("Ugeplan").Rows(6).Item("Dato").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Dato").ToString Then
                                    If ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString = ds_salg.Tables("Salg").Rows(alle_xb).Item("Rum").ToString Then
                                        If koda_13 <> "" Then
                                            koda_13 &= vbCrLf
                                            kodg &= vbCrLf
                                        End If
                                        koda_13 &= "SALG"
                                        kodg &= "SALG"
                                        koda_13 = koda_13.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Replace(vbCrLf & vbCrLf, vbCrLf)
                                    End If
                                End If
                            End If

                            alle_xb += 1

                        Loop

                        ' alle_xb is declared once for the method, so it goes back to 0 here; the
                        ' next function then scans the sale offers from the start.
                        alle_xb = 0

                        Dim sg As String = ""
                        ' The "kl:" suffix is added to the function name only when the kl column
                        ' has text after trimming.
                        If ds.Tables("Plan").Rows(alle_x).Item("kl").ToString.Trim <> "" Then
                            sg = "kl: " & ds.Tables("Plan").Rows(alle_x).Item("kl").ToString
                        End If
                        Dim strang As String
                        ' The week-parity test: Int(w)/2 equals Int(w/2) only for an even week.
                        ' For w = 10 both sides give 5, so Bemanding1 is used; for w = 11 they
                        ' give 5.5 and 5, so Bemanding2 is used. Substring then drops the first
                        ' and last character of the stored string.
                        If Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                            strang = ds.Tables("Plan").Rows(alle_x).Item("Bemanding1").ToString.Substring(1, ds.Tables("Plan").Rows(alle_x).Item("Bemanding1").ToString.Length - 2)
                        Else
                            strang = ds.Tables("Plan").Rows(alle_x).Item("Bemanding2").ToString.Substring(1, ds.Tables("Plan").Rows(alle_x).Item("Bemanding2").ToString.Length - 2)
                        End If
                        Dim Permit_add_rem As Boolean = True

                        ' AndAlso binds tighter than OrElse, so a row is hidden when HideFunction
                        ' is on and either all seven display cells are blank or the category is
                        ' "-3". The decrement cancels the increment at the end of the active
                        ' branch, so the row index stays on the row added last.
                        If ds.Tables("Plan").Rows(alle_x).Item("HideFunction").ToString = "True" AndAlso koda_7.Trim = "" AndAlso koda_8.Trim = "" AndAlso koda_9.Trim = "" AndAlso koda_10.Trim = "" AndAlso koda_11.Trim = "" AndAlso koda_12.Trim = "" AndAlso koda_13.Trim = "" OrElse (ds.Tables("Plan").Rows(alle_x).Item("HideFunction").ToString = "True" AndAlso ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori").ToString = "-3") Then
                            Permit_add_rem = False
                            alle_x_fall -= 1

                        End If

                        ' Functions marked KunPlanlagger get no row in this read-only grid; the
                        ' decrement keeps the row index in step in the same way as above.
                        If ds.Tables("Plan").Rows(alle_x).Item("KunPlanlagger").ToString = "True" Then
                            Permit_add_rem = False
                            alle_x_fall -= 1
                        End If


                        If Permit_add_rem Then
                            ' Column order matters to the code below. Column 0 is the name.
                            ' Columns 1/2 through 13/14 are the display and raw texts of days 0 to
                            ' 6. Then follow Nr, Kontrol, Print, EjFjern, the staffing string,
                            ' MinFarve, Adskild, Fremmode_kategori, Alle_rette, Type, MaxFarve and
                            ' Hent.
                            DataGridView1.Rows.Add(ds.Tables("Plan").Rows(alle_x).Item("Navn").ToString & " " & sg, koda_7, koda, koda_8, kodb, koda_9, kodc, koda_10, kodd, koda_11, kode, koda_12, kodf, koda_13, kodg, ds.Tables("Plan").Rows(alle_x).Item("Nr"), ds.Tables("Plan").Rows(alle_x).Item("Kontrol"), ds.Tables("Plan").Rows(alle_x).Item("Print"), ds.Tables("Plan").Rows(alle_x).Item("EjFjern"), strang, ds.Tables("Plan").Rows(alle_x).Item("MinFarve"), ds.Tables("Plan").Rows(alle_x).Item("Adskild"), ds.Tables("Plan").Rows(alle_x).Item("Fremmode_kategori"), ds.Tables("Plan").Rows(alle_x).Item("Alle_rette").ToString, ds.Tables("Plan").Rows(alle_x).Item("Type").ToString, ds.Tables("Plan").Rows(alle_x).Item("MaxFarve"), ds.Tables("Plan").Rows(alle_x).Item("Hent"))

                            ' DGV1ST is addressed by the index of the new grid row, so its extra
                            ' values stay aligned with the grid rows, including the "* " rows.
                            DGV1ST(DataGridView1.Rows.Count - 1).CountFromFunctions = ds.Tables("Plan").Rows(alle_x).Item("CountFromFunctions").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Nr = ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).LookBackDays = ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Tlf = ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Beskrivelse = ds.Tables("Plan").Rows(alle_x).Item("Beskrivelse").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Beskrivelse_link = ds.Tables("Plan").Rows(alle_x).Item("Beskrivelse_link").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Ugeplan_Beskrivelse = ds.Tables("Plan").Rows(alle_x).Item("Ugedag_Beskrivelse").ToString
                            DGV1ST(DataGridView1.Rows.Count - 1).Print = ds.Tables("Plan").Rows(alle_x).Item("Print").ToString


                            ' The style uses the grid's default font family and size and changes
                            ' only bold versus regular.
                            Dim currentFont As Font = DataGridView1.DefaultCellStyle.Font

                            If ds.Tables("Plan").Rows(alle_x).Item("Bold").ToString = "True" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New System.Drawing.Font(currentFont.FontFamily, currentFont.Size, System.Drawing.FontStyle.Bold)
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New System.Drawing.Font(currentFont.FontFamily, currentFont.Size, System.Drawing.FontStyle.Regular)
                            End If

                            If ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString <> "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).ToolTipText = "Tlf: " & ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString
                            End If


                            ' The name cell gets the function's HTML colour, or WhiteSmoke when
                            ' none is set, and the same colour is also stored in the cell's Tag.
                            If ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString = "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = Color.WhiteSmoke
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = Color.WhiteSmoke
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = ColorTranslator.FromHtml(ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString)
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = ColorTranslator.FromHtml(ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString)

                            End If


                            '---tjek celler for farve------------------------------
                            Dim oensketAntal As Integer = 0
                            ' An empty Aben cell means there is no wanted count, so the day cells
                            ' are left uncoloured.
                            If DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString <> "" Then

                                For dx As Integer = 0 To 6
                                    ' dagKolonne runs 2, 4, ..., 14 over the raw columns, and
                                    ' dagKolonne - 1 is the display column beside each. dagKolonne
                                    ' / 2 - 1 gives the Helligdage index 0 to 6, while dagKolonne
                                    ' / 2 gives the day number 1 to 7 passed to
                                    ' Antal_Fordel_til_rum. A full holiday ("Hel") uses day number
                                    ' 7 instead.
                                    Dim dagKolonne As Integer = (dx * 2) + 2

                                    If Helligdage(dagKolonne / 2 - 1, 1) = "Hel" Then


                                        oensketAntal = Antal_Fordel_til_rum(7, DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString)

                                    Else

                                        oensketAntal = Antal_Fordel_til_rum(dagKolonne / 2, DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString)
                                    End If
                                    ' A "%" in the display text adds the extra count that
                                    ' AntalEkstra_I_Funktion reads from it. "%%" also contains
                                    ' "%", so the addition happens first and is then overridden by
                                    ' the reset to 0.
                                    If InStr(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString, "%") > 0 Then
                                        oensketAntal = oensketAntal + Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString)
                                    End If
                                    If InStr(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString, "%%") > 0 Then
                                        oensketAntal = 0
                                    End If


                                    Dim Antal_Värde As Integer = 0
                                    ' The actual count is the number of "[" characters in the raw
                                    ' cell. For "[12][34]", 8 - 6 = 2.
                                    If DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value <> Nothing Then
                                        Antal_Värde = (DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value.ToString.Length - DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value.ToString.Replace("[", "").Length)
                                    End If
                                    Dim setcolor1 As Color = ColorTranslator.FromHtml(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("MinFarve").Value.ToString)

                                    ' Fewer people than wanted gives the MinFarve colour, more
                                    ' gives MaxFarve, and zero of both gives LightGray. Equal
                                    ' non-zero counts keep the default cell colour.
                                    If oensketAntal > Antal_Värde Then
                                        DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = setcolor1
                                    End If
                                    Dim setcolor2 As Color = ColorTranslator.FromHtml(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("MaxFarve").Value.ToString)

                                    If oensketAntal < Antal_Värde Then

                                        DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = setcolor2
                                    End If

                                    If oensketAntal = 0 And Antal_Värde = 0 Then
                                        DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = Color.LightGray
                                    End If

                                Next

                            End If

                            ' Cells that carry a sale marker turn light green. The colour is
                            ' applied after the staffing colours, so it replaces them on that
                            ' cell.
                            If InStr(koda_7, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(1).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_8, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(3).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_9, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(5).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_10, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(7).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_11, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(9).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_12, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(11).Style.BackColor = Color.LightGreen
                            End If

                            If InStr(koda_13, "SALG") > 0 Then
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(13).Style.BackColor = Color.LightGreen
                            End If

                        End If
                    End If

                    ' These values are per function: Hentandenplan becomes the staffing string of
                    ' the "* " row, and Hentnavn its caption.
                    Dim Hentandenplan As String = ""
                    Dim Hentnavn As String = ""

                    ' d_count1 starts at 0 for each function. The name tooltips at the end of the
                    ' loop are therefore only set when this row actually loaded seven days from
                    ' another plan.
                    Dim d_count1 As Integer = 0

                    ' -------------Load other plans name---------------------

                    If ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString <> "" Then
                        ' These tooltips are filled by the web service branch. Other branches
                        ' leave them empty.
                        Dim Hentvagtekstraksom(6) As String

                        ' The Hent value "-1" routes to the web service results in
                        ' ImportFunktioen. Any other Hent value is treated as the number of
                        ' another plan whose week is read directly.
                        If ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString <> "-1" Then


                            ' A numeric Hent1 names one function column to read. A Hent1
                            ' containing "[" needs every column, because the branch below searches
                            ' all functions of the other plan.
                            If IsNumeric(ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString) Then


                                sql = "SELECT TOP 7 Koder_I_Nornetix, Dato, r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString & " FROM Ugeplan where dato >= " & datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & ds.Tables("Plan").Rows(alle_x).Item("Hent") & " order by dato"


                            ElseIf InStr(ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString, "[") > 0 Then

                                sql = "SELECT TOP 7 * FROM Ugeplan where dato >= " & datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & ds.Tables("Plan").Rows(alle_x).Item("Hent") & " order by dato"

                            End If


                            ds1 = SQL_con(sql, "AndenPlan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")
                            d_count1 = ds1.Tables("AndenPlan").Rows.Count
                            ' Exactly seven day rows must come back from the other plan. A shorter
                            ' week fills every day with the dash line instead.
                            If d_count1 = 7 Then

                                If InStr(ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString, "[") = 0 Then


                                    ' With Import_vikar "4", each day's cell from the other plan
                                    ' is added to Dagens_vikar. The other plan's day codes are
                                    ' added to Dagens_vikar_koder once per plan, prefixed with
                                    ' "(plan)", and the "-plan-" marker blocks repeats from
                                    ' further rows importing the same plan.
                                    If ds.Tables("Plan").Rows(alle_x).Item("Import_vikar").ToString = "4" Then
                                        Dim fg = 0

                                        Do While fg < 7

                                            If InStr(dagenskoder_loaded, "-" & ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString & "-") = 0 Then
                                                Dagens_vikar_koder(fg) &= "(" & ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString & ")" & ds1.Tables("AndenPlan").Rows(fg).Item("Koder_I_Nornetix").ToString
                                            End If
                                            Dagens_vikar(fg) &= ds1.Tables("AndenPlan").Rows(fg).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString

                                            fg += 1

                                        Loop

                                        dagenskoder_loaded &= "-" & ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString & "-"
                                    End If

                                    ' The same visibility rule as for normal rows applies, so an
                                    ' unreleased week shows no imported content either.
                                    If (ds0.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString <> "" AndAlso ShowOnlyAcceptPlans = True) OrElse (ShowOnlyAcceptPlans = False) _
                                            OrElse (ShowOnlyAcceptPlans = True AndAlso Logon_user IsNot Nothing AndAlso (InStr(Logon_user.Super, "-" & plannr & "-") > 0 OrElse (InStr(Logon_user.Super, "-" & plannr & "(") > 0 AndAlso FindUsersSuperPermitDateTo(Logon_user.Super, plannr) >= Datestart.Value))) Then

                                        Dim StartTimeIN As String = "0"
                                        Dim start_interval1 As String = ""
                                        Dim Slut_interval1 As String = ""
                                        Dim Modtid_avanceret1 As String = ""

                                        Dim Dagens_dato2 As Date = datetodato(ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

                                        ' Scans the shared admin table of all plans for the row of
                                        ' plan Hent with Nr equal to Hent1 that is active on the
                                        ' start date. It takes that row's staffing string by week
                                        ' parity and its insert and interval settings; if several
                                        ' rows match, the last one wins. The empty-date defaults
                                        ' are written back into the shared table.
                                        For z = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1
                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start") = "20000101"
                                            End If

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut") = "30000101"
                                            End If

                                            If ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Aplan") Then
                                                If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Nr").ToString = ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString Then
                                                    If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) Then
                                                        If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then
                                                            If Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                                                                Hentandenplan = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Bemanding1").ToString.Substring(1, dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Bemanding1").ToString.Length - 2)
                                                            Else
                                                                Hentandenplan = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Bemanding2").ToString.Substring(1, dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Bemanding2").ToString.Length - 2)
                                                            End If

                                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("InsertTime").ToString = "" Then
                                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("InsertTime") = 0
                                                            End If

                                                            StartTimeIN = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("InsertTime").ToString
                                                            start_interval1 = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Start_interval").ToString
                                                            Slut_interval1 = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Slut_interval").ToString
                                                            Modtid_avanceret1 = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Modetid_avanceret").ToString

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next


                                        Dim LookBack As String = ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString

                                        ' These are the raw cell texts of the chosen column for
                                        ' days 0 to 6 of the other plan.
                                        koda = ds1.Tables("AndenPlan").Rows(0).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kodb = ds1.Tables("AndenPlan").Rows(1).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kodc = ds1.Tables("AndenPlan").Rows(2).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kodd = ds1.Tables("AndenPlan").Rows(3).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kode = ds1.Tables("AndenPlan").Rows(4).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kodf = ds1.Tables("AndenPlan").Rows(5).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        kodg = ds1.Tables("AndenPlan").Rows(6).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString
                                        ' The seven texts are joined with "-", and repeated
                                        ' Replace passes shrink runs of dashes. For example,
                                        ' "a--b---c" becomes "a-b--c" after one pass and "a-b-c"
                                        ' after the next. The result, split on "-", is the user
                                        ' list for the code lookup.
                                        Dim chrs As String = (koda & "-" & kodb & "-" & kodc & "-" & kodd & "-" & kode & "-" & kodf & "-" & kodg).Replace("--", "-").Replace("--", "-").Replace("--", "-").Replace("--", "-")
                                        Dim UserCodeOtherPlan As String(,) = New String(6, 1) {}
                                        Dim NorneTixCodeOtherPlan(6) As String

                                        ' This is the same cutoff rule as for this plan. The dates
                                        ' come from this plan's rows, while the fallback codes
                                        ' come from the other plan's rows of the same day.
                                        If UserCodeTableFromDate <= ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then
                                            UserCodeOtherPlan = CodeToFromDB.GetUserCodeFromDB(7, chrs.Trim("-").Split("-"), ds0.Tables("Ugeplan").Rows(0).Item("Dato").ToString, False, False)
                                        End If
                                        i = 0
                                        Do While i < 7

                                            If UserCodeTableFromDate <= ds0.Tables("Ugeplan").Rows(i).Item("Dato").ToString Then
                                                NorneTixCodeOtherPlan(i) = UserCodeOtherPlan(i, 0)
                                            Else
                                                NorneTixCodeOtherPlan(i) = ds1.Tables("AndenPlan").Rows(i).Item("Koder_I_Nornetix").ToString
                                            End If


                                            i += 1
                                        Loop

                                        ' Each day's raw text is converted with the other plan's
                                        ' number, the settings taken from its admin row and the
                                        ' codes for that day. The "-1" argument is fixed for this
                                        ' path.
                                        koda_7 = nr2brugerandenplanOnload(koda.ToString, 0, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2, Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(0), "-1", LookBack).ToString
                                        koda_8 = nr2brugerandenplanOnload(kodb.ToString, 1, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(1), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(1), "-1", LookBack).ToString
                                        koda_9 = nr2brugerandenplanOnload(kodc.ToString, 2, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(2), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(2), "-1", LookBack).ToString
                                        koda_10 = nr2brugerandenplanOnload(kodd.ToString, 3, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(3), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(3), "-1", LookBack).ToString
                                        koda_11 = nr2brugerandenplanOnload(kode.ToString, 4, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(4), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(4), "-1", LookBack).ToString
                                        koda_12 = nr2brugerandenplanOnload(kodf.ToString, 5, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(5), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(5), "-1", LookBack).ToString
                                        koda_13 = nr2brugerandenplanOnload(kodg.ToString, 6, ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString, StartTimeIN, Dagens_dato2.AddDays(6), Modtid_avanceret1, start_interval1, Slut_interval1, NorneTixCodeOtherPlan(6), "-1", LookBack).ToString

                                    End If


                                Else

                                    ' For the "[" form, each day lists every active function of
                                    ' the other plan whose cell contains the Hent1 text. Each
                                    ' entry is the function name plus the text after the user id,
                                    ' one per line.
                                    For dagnr As Integer = 0 To 6

                                        Dim HentOtherPlannr As String = ""

                                        For z = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start") = "20000101"
                                            End If

                                            If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut").ToString = "" Then
                                                dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut") = "30000101"
                                            End If

                                            If ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Aplan") Then
                                                If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) Then
                                                    If dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then
                                                        ' InStr tests containment in the day's cell of that
                                                        ' function, so the match is on the Hent1 text as
                                                        ' written.
                                                        If InStr(ds1.Tables("AndenPlan").Rows(dagnr).Item("r" & dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Nr").ToString).ToString, ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString) > 0 Then

                                                            If HentOtherPlannr <> "" Then
                                                                HentOtherPlannr &= vbCrLf
                                                            End If

                                                            Dim GetWorkerName As String = Get_text_after_userId1(ds1.Tables("AndenPlan").Rows(dagnr).Item("r" & dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Nr").ToString).ToString, ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString, True)

                                                            HentOtherPlannr &= dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(z).Item("Navn").ToString & " " & GetWorkerName

                                                        End If
                                                    End If

                                                End If

                                            End If
                                        Next z

                                        ' A "?" marks a day where the text was not found in any
                                        ' function of the other plan.
                                        If HentOtherPlannr = "" Then
                                            HentOtherPlannr = "?"
                                        End If

                                        If dagnr = 0 Then
                                            koda_7 = HentOtherPlannr
                                        End If


                                        If dagnr = 1 Then
                                            koda_8 = HentOtherPlannr
                                        End If


                                        If dagnr = 2 Then
                                            koda_9 = HentOtherPlannr
                                        End If

                                        If dagnr = 3 Then
                                            koda_10 = HentOtherPlannr
                                        End If

                                        If dagnr = 4 Then
                                            koda_11 = HentOtherPlannr
                                        End If

                                        If dagnr = 5 Then
                                            koda_12 = HentOtherPlannr
                                        End If

                                        If dagnr = 6 Then
                                            koda_13 = HentOtherPlannr
                                        End If

                                    Next

                                End If
                            Else

                                ' The dash line marks days that could not be loaded because the
                                ' other plan's week did not return seven rows.
                                Dim Streger As String = "- - - - - - - - -"
                                koda_7 = Streger
                                koda_8 = Streger
                                koda_9 = Streger
                                koda_10 = Streger
                                koda_11 = Streger
                                koda_12 = Streger
                                koda_13 = Streger


                            End If
                        Else


                            Try

                                ' The stored reply splits on ";". For day d, the display field
                                ' sits at index 2 + 3d and the raw field at 4 + 3d; for example,
                                ' day 3 uses fields 11 and 13. Fields 0, 1 and the third of each
                                ' triple are not used here.
                                Dim results As String() = ImportFunktioen(alle_x, 2).Split(";")

                                koda_7 = "" : koda = ""
                                koda_8 = "" : kodb = ""
                                koda_9 = "" : kodc = ""
                                koda_10 = "" : kodd = ""
                                koda_11 = "" : kode = ""
                                koda_12 = "" : kodf = ""
                                koda_13 = "" : kodg = ""

                                Hentnavn = ds.Tables("Plan").Rows(alle_x).Item("Navn").ToString
                                ' The guard checks for 8 fields, but indexes up to 22 are read. A
                                ' reply with fewer than 23 fields throws partway through, and the
                                ' Catch then blanks all seven days.
                                If results.Length >= 8 Then


                                    ' The display field splits on "ÿ": the part before is the cell
                                    ' text. When there are exactly two parts, the part after
                                    ' becomes that day's tooltip.
                                    Dim subsubresults0 As String() = results(2).Split("ÿ") : koda_7 = subsubresults0(0) : If subsubresults0.Length = 2 Then Hentvagtekstraksom(0) = subsubresults0(1)
                                    ' Each "[" becomes "[*". For example, "[12]" becomes "[*12]",
                                    ' which marks the entries as imported while leaving the
                                    ' bracket count used for colouring unchanged.
                                    koda = results(4).Replace("[", "[*")
                                    Dim subsubresults1 As String() = results(5).Split("ÿ") : koda_8 = subsubresults1(0) : If subsubresults1.Length = 2 Then Hentvagtekstraksom(1) = subsubresults1(1)

                                    kodb = results(7).Replace("[", "[*")
                                    Dim subsubresults2 As String() = results(8).Split("ÿ") : koda_9 = subsubresults2(0) : If subsubresults2.Length = 2 Then Hentvagtekstraksom(2) = subsubresults2(1)

                                    kodc = results(10).Replace("[", "[*")
                                    Dim subsubresults3 As String() = results(11).Split("ÿ") : koda_10 = subsubresults3(0) : If subsubresults3.Length = 2 Then Hentvagtekstraksom(3) = subsubresults3(1)

                                    kodd = results(13).Replace("[", "[*")
                                    Dim subsubresults4 As String() = results(14).Split("ÿ") : koda_11 = subsubresults4(0) : If subsubresults4.Length = 2 Then Hentvagtekstraksom(4) = subsubresults4(1)

                                    kode = results(16).Replace("[", "[*")
                                    Dim subsubresults5 As String() = results(17).Split("ÿ") : koda_12 = subsubresults5(0) : If subsubresults5.Length = 2 Then Hentvagtekstraksom(5) = subsubresults5(1)

                                    kodf = results(19).Replace("[", "[*")
                                    Dim subsubresults6 As String() = results(20).Split("ÿ") : koda_13 = subsubresults6(0) : If subsubresults6.Length = 2 Then Hentvagtekstraksom(6) = subsubresults6(1)

                                    kodg = results(22).Replace("[", "[*")

                                End If
                            Catch ex As Exception
                                koda_7 = "" : koda = ""
                                koda_8 = "" : kodb = ""
                                koda_9 = "" : kodc = ""
                                koda_10 = "" : kodd = ""
                                koda_11 = "" : kode = ""
                                koda_12 = "" : kodf = ""
                                koda_13 = "" : kodg = ""

                            End Try
                        End If

                        ' The caption is the function's Navn when the function exists only to
                        ' import. Otherwise it is the separate Hentnavn column, because the normal
                        ' row above already shows Navn.
                        Hentnavn = ds.Tables("Plan").Rows(alle_x).Item("Navn").ToString

                        If ds.Tables("Plan").Rows(alle_x).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                            Hentnavn = ds.Tables("Plan").Rows(alle_x).Item("Hentnavn").ToString
                        End If

                        ' The import row uses the same column layout as a normal row. Nr and
                        ' Kontrol are "0", EjFjern is empty and the staffing string is
                        ' Hentandenplan, which is empty for web service rows. Fremmode_kategori
                        ' and Alle_rette are also empty, so the absence sort at the end skips it.
                        DataGridView1.Rows.Add("* " & Hentnavn, koda_7, koda, koda_8, kodb, koda_9, kodc, koda_10, kodd, koda_11, kode, koda_12, kodf, koda_13, kodg, "0", "0", ds.Tables("Plan").Rows(alle_x).Item("Print"), "", Hentandenplan, ds.Tables("Plan").Rows(alle_x).Item("MinFarve"), ds.Tables("Plan").Rows(alle_x).Item("Adskild"), "", "", ds.Tables("Plan").Rows(alle_x).Item("Type").ToString, ds.Tables("Plan").Rows(alle_x).Item("MaxFarve"), ds.Tables("Plan").Rows(alle_x).Item("Hent"))

                        DGV1ST(DataGridView1.Rows.Count - 1).CountFromFunctions = ds.Tables("Plan").Rows(alle_x).Item("CountFromFunctions").ToString
                        DGV1ST(DataGridView1.Rows.Count - 1).Nr = ds.Tables("Plan").Rows(alle_x).Item("Nr").ToString
                        DGV1ST(DataGridView1.Rows.Count - 1).LookBackDays = ds.Tables("Plan").Rows(alle_x).Item("LookBackDays").ToString
                        ' Every "* " row is tagged with Hent "-1" in DGV1ST, whatever its source.
                        DGV1ST(DataGridView1.Rows.Count - 1).Hent = "-1"
                        DGV1ST(DataGridView1.Rows.Count - 1).Tlf = ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString

                        ' Ekstrarow counts only import rows that follow a normal row of the same
                        ' function. For import-only functions, alle_x_fall alone already points at
                        ' the new row.
                        If ds.Tables("Plan").Rows(alle_x).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                            Ekstrarow += 1
                        End If

                        ' The row at the current index is the import row just added, so this locks
                        ' it against editing.
                        DataGridView1.Rows(alle_x_fall + Ekstrarow).ReadOnly = True

                        If ds.Tables("Plan").Rows(alle_x).Item("Bold").ToString = "True" Then
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Bold)
                        Else
                            DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Regular)
                        End If
                        '---tjek celler for farve------------------------------
                        Dim oensketAntal As Integer = 0
                        ' The same wanted-versus-actual colouring is applied here, using the
                        ' import row's own staffing string and colours.
                        If DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString <> "" Then
                            For dx As Integer = 0 To 6
                                Dim dagKolonne As Integer = (dx * 2) + 2

                                If Helligdage(dagKolonne / 2 - 1, 1) = "Hel" Then
                                    oensketAntal = Antal_Fordel_til_rum(7, DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString)

                                Else

                                    oensketAntal = Antal_Fordel_til_rum(dagKolonne / 2, DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Aben").Value.ToString)

                                End If

                                If InStr(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString, "%") > 0 Then
                                    oensketAntal = oensketAntal + Plan_Funk_Funk.AntalEkstra_I_Funktion(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString)
                                End If
                                If InStr(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Value.ToString, "%%") > 0 Then
                                    oensketAntal = 0
                                End If

                                Dim Antal_Värde As Integer = 0
                                If DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value <> Nothing Then
                                    Antal_Värde = (DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value.ToString.Length - DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne).Value.ToString.Replace("[", "").Length)
                                End If

                                Dim setcolor1 As Color = ColorTranslator.FromHtml(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("MinFarve").Value.ToString)


                                If oensketAntal > Antal_Värde Then

                                    DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = setcolor1
                                End If
                                Dim setcolor2 As Color = ColorTranslator.FromHtml(DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("MaxFarve").Value.ToString)

                                If oensketAntal < Antal_Värde Then

                                    DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = setcolor2
                                End If

                                If oensketAntal = 0 And Antal_Värde = 0 Then
                                    DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells(dagKolonne - 1).Style.BackColor = Color.LightGray
                                End If

                            Next

                        End If
                        ' For column imports that loaded a full week, each day cell gets a tooltip
                        ' of names produced by nr2navn from the other plan's raw text and the
                        ' day's date.
                        If d_count1 = 7 Then
                            If InStr(ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString, "[") = 0 Then

                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Mandag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(0).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(0).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Tirsdag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(1).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(1).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Onsdag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(2).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(2).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Torsdag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(3).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(3).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Fredag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(4).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(4).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Lørdag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(5).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(5).Date), "0", False).ToString
                                DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Søndag").ToolTipText = nr2navn(ds1.Tables("AndenPlan").Rows(6).Item("r" & ds.Tables("Plan").Rows(alle_x).Item("Hent1").ToString).ToString, datotodate(Datestart.Value.AddDays(6).Date), "0", False).ToString

                            End If


                        End If

                        'setcell ToolTipText  -3 hent funktion

                        If ds.Tables("Plan").Rows(alle_x).Item("Hent").ToString = "-1" Then

                            ' Web service rows get the per-day tooltips parsed from the reply;
                            ' days without a "ÿ" part get an empty tooltip.
                            Dim DGV1 As Plan_new.Datagridview1Structure = DGV1ST(alle_x_fall + Ekstrarow)

                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Mandag").ToolTipText = Hentvagtekstraksom(0)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Tirsdag").ToolTipText = Hentvagtekstraksom(1)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Onsdag").ToolTipText = Hentvagtekstraksom(2)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Torsdag").ToolTipText = Hentvagtekstraksom(3)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Fredag").ToolTipText = Hentvagtekstraksom(4)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Lørdag").ToolTipText = Hentvagtekstraksom(5)
                            DataGridView1.Rows(alle_x_fall + Ekstrarow).Cells("Søndag").ToolTipText = Hentvagtekstraksom(6)
                        End If

                        ' Import-only functions have no normal row, so the phone tooltip and
                        ' name-cell colour are applied to this row instead.
                        If ds.Tables("Plan").Rows(alle_x).Item("Hent_Fra_Anden_Plan").ToString = "True" Then

                            If ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString <> "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).ToolTipText &= "Tlf: " & ds.Tables("Plan").Rows(alle_x).Item("Tlf").ToString
                            End If

                            If ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString = "" Then
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = Color.WhiteSmoke
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = Color.WhiteSmoke
                            Else
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Style.BackColor = ColorTranslator.FromHtml(ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString)
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0).Tag = ColorTranslator.FromHtml(ds.Tables("Plan").Rows(alle_x).Item("Farve_baggrund_funktion").ToString)

                            End If


                        End If


                        ' The other plan's rows are emptied so that the next function does not
                        ' reuse this week's import data.
                        ds1.Clear()
                    End If

                    ' Runs once per function active in the week, including hidden ones, whose
                    ' earlier decrement cancels it.
                    alle_x_fall += 1
                End If

            End If

            alle_x = alle_x + 1
            ' Only the row added last is resized, once per loop pass, so multi-line cells with
            ' sale markers or name lists get their full height.
            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
            End If


        Loop

        ' Maxgridrow receives the number of function rows scanned, which can differ from the
        ' number of grid rows once hidden and import rows are counted.
        Maxgridrow = alle_x
        alle_x = 0

        ' Each header is any holiday text from Helligdage(d, 0), then the weekday and, on a new
        ' line, its date. Day 0 is Datestart.
        DataGridView1.Columns("Mandag").HeaderCell.Value = Helligdage(0, 0) & "Mandag " & vbCrLf & Datestart.Value.AddDays(0).Date
        DataGridView1.Columns("Tirsdag").HeaderCell.Value = Helligdage(1, 0) & "Tirsdag " & vbCrLf & Datestart.Value.AddDays(1).Date
        DataGridView1.Columns("Onsdag").HeaderCell.Value = Helligdage(2, 0) & "Onsdag " & vbCrLf & Datestart.Value.AddDays(2).Date
        DataGridView1.Columns("Torsdag").HeaderCell.Value = Helligdage(3, 0) & "Torsdag " & vbCrLf & Datestart.Value.AddDays(3).Date
        DataGridView1.Columns("Fredag").HeaderCell.Value = Helligdage(4, 0) & "Fredag " & vbCrLf & Datestart.Value.AddDays(4).Date
        DataGridView1.Columns("Lørdag").HeaderCell.Value = Helligdage(5, 0) & "Lørdag " & vbCrLf & Datestart.Value.AddDays(5).Date
        DataGridView1.Columns("Søndag").HeaderCell.Value = Helligdage(6, 0) & "Søndag " & vbCrLf & Datestart.Value.AddDays(6).Date
        ' The Tag holds the same day in datotodate form for code that works with header dates.
        DataGridView1.Columns("Mandag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(0).Date)
        DataGridView1.Columns("Tirsdag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(1).Date)
        DataGridView1.Columns("Onsdag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(2).Date)
        DataGridView1.Columns("Torsdag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(3).Date)
        DataGridView1.Columns("Fredag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(4).Date)
        DataGridView1.Columns("Lørdag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(5).Date)
        DataGridView1.Columns("Søndag").HeaderCell.Tag = datotodate(Datestart.Value.AddDays(6).Date)

        ' A full holiday ("Hel") colours the header gold. A day with no holiday text gets
        ' Gainsboro, and a day with text that is not a full holiday gets light green.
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

        ' The grid is checked against the plan symbol, the names array and this week's and the
        ' three-week codes, and the returned text is stored in SogtextSymbolExchange.
        SogtextSymbolExchange = Planread1_funk.tjek(DataGridView1, PlanSymbol, navn, Maxnavnid1, NorneTix_Koder, NorneTix_Koder3uger).ToString

        ' The grid value is compared with "2", so category "2" rows are re-sorted here after all
        ' rows exist; import rows have an empty category and are skipped.
        For ixf As Integer = 0 To DataGridView1.Rows.Count - 1

            If DataGridView1.Rows(ixf).Cells("Fremmode_kategori").Value = "2" Then

                SorterFravarCeller(ixf)
            End If

        Next

        DataGridView1.Refresh()

        ' The status check runs only when there is search text to match against the rebuilt grid.
        If Sog.Text <> "" Then

            TjekStatus("0", False)

        End If

        ' With CheckBox1 unchecked, the type list handler is called directly so that its selection
        ' is applied to the new rows.
        If CheckBox1.Checked = False Then TypeListBox1_SelectedIndexChanged()

    End Sub

End Class
