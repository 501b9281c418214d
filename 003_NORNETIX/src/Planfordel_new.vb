' Picks staff for automatic placement into rooms (the r<Nr> columns of a weekly plan) and adds
' them day by day, checking competence, duty hours, staffing targets, room conflicts and function
' rules before each insert. FindPersonsWithFewKompetence builds a comma-separated list of idnavn
' row indexes. FordelPersonerMedFaaKompetencers walks that list, each person's preferred rooms and
' the days of the week. Each accepted placement is written to the day row in dsplan1 and to the
' matching row in dsplan2, then the person is removed from
' Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt. The datasets and arrays are shared, so the
' tables and idnavn must be loaded before either method runs.
Imports System.Data.SqlClient
Public Class Planfordel_new
    ''' <summary>
    ''' Its "Planadmin" table holds one row per room or function, looked up by its "Nr" column. The
    ''' row gives staffing (Bemanding1/Bemanding2), times, control lists and distribution settings.
    ''' </summary>
    Public Shared dsplan As New System.Data.DataSet
    ''' <summary>
    ''' Its "Plan1" table holds one row per weekday, indexed by day 0 to 6. Each row has a "Dato"
    ''' column and one "r" &amp; Nr column per room, holding bracketed ids such as
    ''' "[00001],[00002]".
    ''' </summary>
    Public Shared dsplan1 As New System.Data.DataSet
    ''' <summary>
    ''' Its "Plan" table is indexed by datomandag + day, so datomandag must point at the row of the
    ''' week's first day.
    ''' </summary>
    Public Shared dsplan2 As New System.Data.DataSet
    Public Shared daplan1 As SqlDataAdapter
    Public Shared dato, dato1 As String
    Public Shared datomandag As Int32
    Public Shared dsplanAllePlaner As New System.Data.DataSet
    ''' <summary>
    ''' Bounds the conflict scan over dsplanadminmax rows, so it must not exceed that table's row
    ''' count.
    ''' </summary>
    Public Shared planadminmax As Integer = 0
    Public Shared dsplanadminmax As New System.Data.DataSet
    ''' <summary>
    ''' Its "funktionsregler" table is matched on "Id11" against a room's "Funktions_regel", and
    ''' supplies Maks_antal, Maks_antal_efter and Min_fri.
    ''' </summary>
    Public Shared dsfunktionsregler As New System.Data.DataSet
    Public Shared dsGrupper As New System.Data.DataSet
    Public Shared Max As Integer
    ''' <summary>
    ''' Number of filled rows in idnavn; FindPersonsWithFewKompetence loops 0 to Maxbruger - 1.
    ''' </summary>
    Public Shared Maxbruger As Integer
    Public Shared Alm_tjeneste As String
    Public Shared rumnr(800) As Integer
    Public Shared rumstat(800) As Integer
    Public Shared rum_DoNotCountNumbersOfKompetencesInStat(500) As String
    Public Shared FordelLigeligtDage(500) As String
    Public Shared rum_StatRegnFraAntalDageInden(800) As String
    Public Shared rum_StatRegnTilAntalDageEfter(800) As String
    Public Shared rum_avanceret_aaben(800) As String
    Public Shared rumstat_hvor_mang_kan_der_være(800) As Integer
    Public Shared Antal_rum_alle_kan_være_i As Integer
    Public Shared Rum_alle_kan_være_i As String
    ''' <summary>
    ''' Per-person data indexed by row. The columns this code reads are: 0 the bracketed id, 1 a
    ''' "/"-separated "room=value" list, 8 a "+day" list, 10 the key for employment lookups, 11 the
    ''' competence string and 12 a competence count.
    ''' </summary>
    Public Shared idnavn(2000, 13) As String

    ''' <summary>
    ''' With Onlyday = -1 all seven days are tried; otherwise only that day. It does nothing while
    ''' Plan_new.FaaKompetencerFordelProcent is empty. A person is placed in a room only while still
    ''' listed as unassigned for the day, and a run may fill several consecutive days in the same
    ''' room.
    ''' </summary>
    Private Shared Sub FordelPersonerMedFaaKompetencer(Optional ByVal Onlyday As Int32 = -1)
        If Plan_new.FaaKompetencerFordelProcent <> "" Then
            Dim Arr() As String
            ' The entries are idnavn row indexes, and each string is converted implicitly when
            ' used as the first index of idnavn.
            Arr = FindPersonsWithFewKompetence().Split(",")
            '0= person id
            '1= I aktuelle dag_MTTChar
            '2= I aktuelle dag_DagsKodeIHslettet
            '3= Ansat
            '4= Hele dagen
            '5=Csampletype
            '6= rumstat7
            '7=syg
            Dim dagmin, dagmax As Int32
            dagmin = 0
            dagmax = 6
            ' The range narrows for any Onlyday of 0 or more, so Onlyday 0 walks day 0 only.
            If Onlyday > -1 Then
                dagmin = Onlyday
                dagmax = Onlyday
            End If
            For x = 0 To Arr.Count - 1
                If Arr(x) <> "" Then
                    ' The body changes dag at the end of a placement run (dag += 1 or dag -= 1).
                    ' The next pass continues from the changed value rather than from a plain
                    ' count.
                    For dag = dagmin To dagmax
                        Stat_new.statmake_new(Arr(x), "-1", True, False)
                        Dim OneCellList() As String
                        ' Example: "/7=2/12=1/" becomes {"7=2","12=1"}, and the values collected
                        ' are "2-1". Collection stops at the first empty entry.
                        OneCellList = idnavn(Arr(x), 1).Trim("/").Split("/")
                        Dim MyStr As String = ""
                        For y As Integer = 0 To OneCellList.Count - 1
                            If OneCellList(y) = "" Then
                                Exit For
                            End If
                            Dim tmpstr() As String
                            tmpstr = OneCellList(y).Split("=")
                            MyStr &= tmpstr(1) & "-"
                        Next
                        Dim OneCellListvaluesOnly() As String = MyStr.Trim("-").Split("-")
                        ' The sort is on strings, so "10" sorts before "9". Rooms are then tried
                        ' in that order of value.
                        Array.Sort(OneCellListvaluesOnly)

                        For y1 As Integer = 0 To OneCellListvaluesOnly.Count - 1

                            ' Once the person has been removed from the day's unassigned list
                            ' (",[id]," form), no further rooms are tried for this day.
                            If InStr(Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag), "," & "[" & idnavn(Arr(x), 0) & "]" & ",", CompareMethod.Binary) = 0 Then
                                Exit For
                            End If
                            For xy = 0 To OneCellList.Count - 1

                                If InStr(Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag), "," & "[" & idnavn(Arr(x), 0) & "]" & ",", CompareMethod.Binary) = 0 Then
                                    Exit For
                                End If
                                ' Appending "=" makes the value match exactly. For "12=1", the
                                ' search "=1=" is found in "12=1=", but "=11=" is not.
                                If InStr(OneCellList(xy) & "=", "=" & OneCellListvaluesOnly(y1) & "=") > 0 Then
                                    ' Removing "=value" leaves the room number, so "12=1" gives
                                    ' "12".
                                    Dim RumTobeFilled As String = OneCellList(xy).Replace("=" & OneCellListvaluesOnly(y1), "")

                                    Dim MyDatex As Date = DatoHelper.datetodato(dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, "")

                                    ' The room is only considered if the person holds the
                                    ' competence that FindSpcKompForRoom gives for it on that
                                    ' date.
                                    If KompetenceModule.HasUserKompThisDayNew(idnavn(Arr(x), 0), idnavn(Arr(x), 11), Plan_new.copy_plannr, Planfordel_new_sub.FindSpcKompForRoom(RumTobeFilled, Plan_new.DGV1ST).ToString, DatoHelper.datotodate(MyDatex)) = True Then
                                        Dim RumType As Int32 = -1
                                        ' The room is taken only if its Nr matches, it is not
                                        ' listed "-Nr-" in FaaKompetencerEjIndsaette, and
                                        ' DoNotAutoFordel is not "True".
                                        For z = 0 To dsplan.Tables("Planadmin").Rows.Count - 1
                                            If RumTobeFilled = dsplan.Tables("Planadmin").Rows(z).Item("Nr") Then
                                                If InStr(Plan_new.FaaKompetencerEjIndsaette, "-" & dsplan.Tables("Planadmin").Rows(z).Item("Nr").ToString & "-") = 0 Then
                                                    If dsplan.Tables("Planadmin").Rows(z).Item("DoNotAutoFordel").ToString <> "True" Then
                                                        RumType = z
                                                        Exit For

                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' This leaves the xy loop, so the next preference value is
                                        ' tried.
                                        If RumType = -1 Then
                                            Exit For
                                        End If
                                        Dim OpLæring As Boolean = False
                                        ' The third "|" field of the competence lookup decides it:
                                        ' a value of 1000 or more marks the person as in a
                                        ' training period for this room over the selected week.
                                        If KompetenceModule.GetUserKompProcentAndDates(idnavn(Arr(x), 11), Plan_new.plannr, dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString, DatoHelper.datotodate(Plan_new.Datestart.Value), CInt(DatoHelper.datotodate(Plan_new.Datestart.Value.AddDays(6)))).ToString.Split("|")(2) >= 1000 Then
                                            'OpLæringsPeriode
                                            OpLæring = True
                                        End If
                                        Dim BemandingSplit(8) As String
                                        ' Even week numbers use Bemanding1 and odd ones use
                                        ' Bemanding2. Week 14 gives 7 = 7 (even); week 15 gives
                                        ' 7.5 vs 7 (odd). Index dag + 1 of the split holds the
                                        ' target for that day.
                                        If Int(DatoHelper.Date2Weeknumber(Plan_new.MonthCalendar1.SelectionStart.Date)) / 2 = Int(DatoHelper.Date2Weeknumber(Plan_new.MonthCalendar1.SelectionStart.Date) / 2) Then
                                            BemandingSplit = CStr(dsplan.Tables("Planadmin").Rows(RumType).Item("Bemanding1")).Split("-")
                                        Else
                                            BemandingSplit = CStr(dsplan.Tables("Planadmin").Rows(RumType).Item("Bemanding2")).Split("-")
                                        End If
                                        ' The run length is capped so the run ends by day 6. For
                                        ' example, dag 5 with Antal_gange_Fordeling 3 gives 2.
                                        Dim AntalDage As Int32 = dsplan.Tables("Planadmin").Rows(RumType).Item("Antal_gange_Fordeling")
                                        If dag + AntalDage > 7 Then AntalDage = 7 - dag
                                        ' Any Onlyday of 0 or more sets the run length to dagmax +
                                        ' 1, still capped to end on day 6. Onlyday 3 gives 4 and
                                        ' Onlyday 5 gives 2.
                                        If Onlyday > -1 Then
                                            AntalDage = Math.Min(dagmax + 1, 7 - dag)
                                        End If
                                        ' Each pass tries one day of the run. If the staffing or
                                        ' eligibility test fails, dag stays as it is and the next
                                        ' pass retests the same day.
                                        For Antaldageleft = 0 To AntalDage - 1
                                            Dim BrugerKode As String = Plan_funk.Hent_Brugers_koder_i_dag("[" & idnavn(Arr(x), 0) & "]", Plan_new.Nornetix_MTTKoder(dag))

                                            Dim interval As String = dsplan.Tables("Planadmin").Rows(RumType).Item("Start_interval").ToString
                                            Dim interval1 As String = dsplan.Tables("Planadmin").Rows(RumType).Item("Slut_interval").ToString
                                            ' The count of "]" gives the number of people in the
                                            ' cell: "[1],[2]" gives 7 - 5 = 2. Extras counted by
                                            ' AntalEkstra_I_Funktion are then taken off.
                                            Dim mylength As Int32 = dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")).ToString.Length - dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")).ToString.Replace("]", "").Length
                                            mylength = mylength - Plan_Funk_Funk.AntalEkstra_I_Funktion(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")).ToString)
                                            If OpLæring Then mylength = 0
                                            ' For a trainee, the current fill is ignored. But if
                                            ' the cell already holds a "+%" marker, mylength is
                                            ' set equal to the target so that the test below fails
                                            ' and no second trainee is added.
                                            If OpLæring = True AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString).ToString, "+%") > 0 Then

                                                mylength = BemandingSplit(dag + 1)

                                            End If

                                            ' On a date that OpenClosed reports as closed, the
                                            ' target becomes 0, so the room is not filled that
                                            ' day.
                                            If Planfordel_new_sub.OpenClosed(dsplan.Tables("Planadmin").Rows(RumType).Item("AutoInsertDates").ToString, dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString) = False Then
                                                BemandingSplit(dag + 1) = 0
                                            End If

                                            If mylength < CDbl(BemandingSplit(dag + 1)) Then
                                                ' avanceret_aaben returns start and end joined by
                                                ' Chr(255): element 0 is the start time and element
                                                ' 1 is the end time.
                                                Dim Bruger_Start_tid() As String = Planfordel_new_sub.avanceret_aaben(Plan_new.MonthCalendar1.SelectionStart.Date, dsplan.Tables("Planadmin").Rows(RumType).Item("Start").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Slut").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Modetid_avanceret").ToString, dag).ToString.Split(Chr(255))
                                                Dim Bruger_Slut_tid As String = Bruger_Start_tid(1)
                                                Dim Bruger_Start_tid1 As String = Bruger_Start_tid(0)
                                                ' Both branches require the day in the person's
                                                ' "+day" list, absence from the cell and being on
                                                ' duty in the room's time window. With EjFjern "0"
                                                ' for the day the person must still be unassigned;
                                                ' with "1" being employed that day is enough.
                                                If (InStr(Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag), "," & "[" & idnavn(Arr(x), 0) & "]" & ",", CompareMethod.Binary) > 0 AndAlso
                                                    Plan_funk.EjFjernDay(dsplan.Tables("Planadmin").Rows(RumType).Item("EjFjern").ToString, dag) = "0" AndAlso
                                                    InStr(idnavn(Arr(x), 8), "+" & dag) > 0 AndAlso
                                                    InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") = 0 AndAlso
                                                    Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, Plan_funk.Hent_Brugers_koder_i_dag("[" & idnavn(Arr(x), 0) & "]", Plan_new.Nornetix_MTTKoder(dag)), Bruger_Start_tid1, Bruger_Slut_tid, dsplan.Tables("Planadmin").Rows(RumType).Item("Start_interval").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Slut_interval").ToString, True) = "Ja") OrElse
                                                   (InStr(Plan_new.Hvem_er_ansat_denne_dag(dag), "[" & idnavn(Arr(x), 0) & "]") > 0 AndAlso
                                                    Plan_funk.EjFjernDay(dsplan.Tables("Planadmin").Rows(RumType).Item("EjFjern").ToString, dag) = "1" AndAlso
                                                    InStr(idnavn(Arr(x), 8), "+" & dag) > 0 AndAlso
                                                    InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") = 0 AndAlso
                                                    Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, Plan_funk.Hent_Brugers_koder_i_dag("[" & idnavn(Arr(x), 0) & "]", Plan_new.Nornetix_MTTKoder(dag)), Bruger_Start_tid1, Bruger_Slut_tid, dsplan.Tables("Planadmin").Rows(RumType).Item("Start_interval").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Slut_interval").ToString, True) = "Ja") Then
                                                    Dim ok As String = "ja"
                                                    ' Any hit here sets ok to "nej". The scan skips the
                                                    ' room itself, categories -3, -1, 2, 3 and 4, and
                                                    ' rows fetched from another plan.
                                                    For ki = 0 To planadminmax - 1
                                                        If dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString <> dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString AndAlso
                                                                        dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Fremmode_kategori").ToString <> "-3" AndAlso
                                                                        dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Fremmode_kategori").ToString <> "3" AndAlso
                                                                        dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Fremmode_kategori").ToString <> "2" _
                                                                        AndAlso dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Fremmode_kategori").ToString <> "4" _
                                                                        AndAlso dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Fremmode_kategori").ToString <> "-1" AndAlso
                                                                        dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                                                            ' In Kontrol_New mode every remaining room is
                                                            ' checked. Otherwise only rooms with a Kontrol list
                                                            ' longer than one character are checked.
                                                            If (Not Plan_new.Kontrol_New AndAlso dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Kontrol").ToString.Length > 1) OrElse (Plan_new.Kontrol_New) Then

                                                                ' In the old mode, Kontrol lists rooms that exclude
                                                                ' each other. In the new mode, Kontrol_New_OK_TOBE
                                                                ' lists rooms that are allowed together, and an
                                                                ' unlisted room holding the person is a conflict.
                                                                ' The final two tests (person already here, or "%%"
                                                                ' in the cell) only apply once some other room gets
                                                                ' through the filters.
                                                                If (Not Plan_new.Kontrol_New AndAlso InStr(dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Kontrol").ToString, "-" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString & "-") > 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") > 0) Or
                                                                        (Not Plan_new.Kontrol_New AndAlso InStr(dsplan.Tables("Planadmin").Rows(RumType).Item("Kontrol").ToString, "-" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString & "-") > 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") > 0) Or
                                                                        (Plan_new.Kontrol_New AndAlso InStr(dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Kontrol_New_OK_TOBE").ToString, "-" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString & "-") = 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") > 0) Or
                                                                        (Plan_new.Kontrol_New AndAlso InStr(dsplan.Tables("Planadmin").Rows(RumType).Item("Kontrol_New_OK_TOBE").ToString, "-" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString & "-") = 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplanadminmax.Tables("Planadmin").Rows(ki).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") > 0) _
                                                                        Or InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString).ToString, "[" & idnavn(Arr(x), 0) & "]") > 0 _
                                                                        Or InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString).ToString, "%%") > 0 Then

                                                                    ok = "nej"
                                                                End If

                                                            End If
                                                        End If

                                                    Next

                                                    Dim Bruger_Tider() As String = Planfordel_new_sub.avanceret_aaben(Plan_new.MonthCalendar1.SelectionStart.Date, dsplan.Tables("Planadmin").Rows(RumType).Item("Start").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Slut").ToString, dsplan.Tables("Planadmin").Rows(RumType).Item("Modetid_avanceret").ToString, dag).ToString.Split(Chr(255))
                                                    Dim Bruger_Slut_tid_kontrol As String = Bruger_Tider(1)
                                                    Dim Bruger_Start_tid_kontrol As String = Bruger_Tider(0)
                                                    ' This is only checked when the room has a positive
                                                    ' Funktions_regel. With Maks_antal 0 the rule adds
                                                    ' no limit and ok stays "ja".
                                                    If ok = "ja" AndAlso dsplan.Tables("Planadmin").Rows(RumType).Item("Funktions_regel").ToString <> "" AndAlso dsplan.Tables("Planadmin").Rows(RumType).Item("Funktions_regel") > 0 Then
                                                        Dim maxantal As Int32 = 0
                                                        Dim Maks_antal_efter As Int32 = 0
                                                        Dim MinAtPut_funk As Int32 = 0

                                                        For r = 0 To dsfunktionsregler.Tables("funktionsregler").Rows.Count - 1

                                                            If dsplan.Tables("Planadmin").Rows(RumType).Item("Funktions_regel") = dsfunktionsregler.Tables("funktionsregler").Rows(r).Item("Id11") Then
                                                                '0 betyder ingen begrænsning
                                                                maxantal = dsfunktionsregler.Tables("funktionsregler").Rows(r).Item("Maks_antal")
                                                                Maks_antal_efter = dsfunktionsregler.Tables("funktionsregler").Rows(r).Item("Maks_antal_efter")

                                                                MinAtPut_funk = dsfunktionsregler.Tables("funktionsregler").Rows(r).Item("Min_fri")
                                                                Exit For
                                                            End If
                                                        Next
                                                        If maxantal <> 0 Then
                                                            ok = Planfordel_new_sub.max_antal_dage_i_samme_rum(idnavn(Arr(x), 0), RumType, dag, dsplan.Tables("Planadmin").Rows(RumType).Item("Funktions_regel").ToString, maxantal, Maks_antal_efter, MinAtPut_funk)
                                                        End If
                                                    End If
                                                    If ok = "ja" Then

                                                        Dim Skilletegn As String
                                                        ' A comma is needed only when the dsplan1 cell
                                                        ' already has an entry. The same separator is reused
                                                        ' for the dsplan2 cell below.
                                                        If dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")).ToString <> "" Then
                                                            ',[00001]+%
                                                            Skilletegn = ","
                                                        Else
                                                            Skilletegn = ""
                                                        End If

                                                        Dim plusOplæring As String = ""
                                                        ' The suffix goes only into dsplan1. Its "%"
                                                        ' character is what later counts and "+%" checks
                                                        ' look for.
                                                        If OpLæring Then plusOplæring &= " +% Oplæring"
                                                        Dim ok_planfunktionVisible As Boolean = Planfordel_new_sub.FunktionVisible(dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString)
                                                        If ok_planfunktionVisible Then

                                                            ' Only visible functions get the dsplan1 insert, the
                                                            ' competence refresh and the log entry.
                                                            dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")) = dsplan1.Tables("Plan1").Rows(dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")) & Skilletegn & "[" & idnavn(Arr(x), 0) & "]" & plusOplæring
                                                            KompetenceModule.RefreshKompetenceForPlan(dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, dsplan1, -1)
                                                            Plan_log.Ugeplan_log_Function(idnavn(Arr(x), 0), "Statistik indsat (få komp): ", dsplan.Tables("Planadmin").Rows(RumType).Item("Nr"), dsplan1.Tables("Plan1").Rows(dag).Item("Dato"), Plan_new.plannr, Plan_funk.Logon_user.Id1, "", "Ugeplan", Planfordel_new_sub.FindSpcKompForRoom(dsplan.Tables("Planadmin").Rows(RumType).Item("Nr").ToString, Plan_new.DGV1ST).ToString)
                                                        End If

                                                        dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString()
                                                        dsplan2.Tables("Plan").Rows(datomandag + dag).Item("Dato").ToString()

                                                        ' The dsplan2 cell gets only the bracketed id, with
                                                        ' no training suffix, and it gets it even when the
                                                        ' function is not visible.
                                                        dsplan2.Tables("Plan").Rows(datomandag + dag).Item("r" & dsplan.Tables("Planadmin").Rows(RumType).Item("Nr")) += Skilletegn & "[" & idnavn(Arr(x), 0) & "]"

                                                        Skilletegn = ""
                                                        ' With EjFjern "1" for the day, the person stays in
                                                        ' the unassigned list and can still be placed in
                                                        ' other rooms that day.
                                                        If Plan_funk.EjFjernDay(dsplan.Tables("Planadmin").Rows(RumType).Item("EjFjern").ToString, dag) <> "1" Then
                                                            Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag) = Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag).Replace("," & "[" & idnavn(Arr(x), 0) & "]" & ",", ",")
                                                        End If

                                                        If ok_planfunktionVisible Then
                                                            ' Each numeric entry of the "-"-separated
                                                            ' AlsoInsertInFunction list names another room that
                                                            ' the person is also tried in.
                                                            Dim arrx() As String = dsplan.Tables("Planadmin").Rows(RumType).Item("AlsoInsertInFunction").ToString.Trim("-").Split("-")
                                                            Dim newRoomList As String = ""
                                                            For zy = 0 To arrx.Count - 1
                                                                Dim SkalIndsætteMen_Fjerne_Hvis_tilbage_som_ikke_fordelt As Boolean = False
                                                                If IsNumeric(arrx(zy)) Then
                                                                    Dim Funk_Start_tid As String = ""
                                                                    Dim Funk_Slut_tid As String = ""
                                                                    Dim Funk_interval As String = ""
                                                                    Dim Funk_interval1 As String = ""
                                                                    Dim kontrol As String = ""
                                                                    Dim kontrol_newok As String = ""
                                                                    Dim BemandingToUse() As String
                                                                    ' The first matching row not fetched from another
                                                                    ' plan supplies times, intervals, control lists and
                                                                    ' that room's staffing for the week.
                                                                    For o = 0 To dsplanadminmax.Tables("Planadmin").Rows.Count - 1
                                                                        If dsplanadminmax.Tables("Planadmin").Rows(o).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                                                                            If dsplanadminmax.Tables("Planadmin").Rows(o).Item("Nr") = arrx(zy) Then
                                                                                If Plan_funk.EjFjernDay(dsplanadminmax.Tables("Planadmin").Rows(o).Item("EjFjern").ToString, dag) = "1" Then
                                                                                    SkalIndsætteMen_Fjerne_Hvis_tilbage_som_ikke_fordelt = True
                                                                                End If
                                                                                Dim Bruger_Start_tid2() As String = Planfordel_new_sub.avanceret_aaben(Plan_new.MonthCalendar1.SelectionStart.Date, dsplanadminmax.Tables("Planadmin").Rows(o).Item("Start").ToString, dsplanadminmax.Tables("Planadmin").Rows(o).Item("Slut").ToString, dsplanadminmax.Tables("Planadmin").Rows(o).Item("Modetid_avanceret").ToString, dag).ToString.Split(Chr(255))
                                                                                Funk_Start_tid = Bruger_Start_tid2(0)
                                                                                Funk_Slut_tid = Bruger_Start_tid2(1)

                                                                                Funk_interval = dsplanadminmax.Tables("Planadmin").Rows(o).Item("Start_interval").ToString
                                                                                Funk_interval1 = dsplanadminmax.Tables("Planadmin").Rows(o).Item("Slut_interval").ToString
                                                                                kontrol_newok = dsplanadminmax.Tables("Planadmin").Rows(o).Item("Kontrol_New_OK_TOBE").ToString
                                                                                kontrol = dsplanadminmax.Tables("Planadmin").Rows(o).Item("Kontrol").ToString
                                                                                ' This uses the same even/odd week choice as for the
                                                                                ' main room.
                                                                                If Int(DatoHelper.Date2Weeknumber(Plan_new.MonthCalendar1.SelectionStart.Date)) / 2 = Int(DatoHelper.Date2Weeknumber(Plan_new.MonthCalendar1.SelectionStart.Date) / 2) Then
                                                                                    BemandingToUse = CStr(dsplanadminmax.Tables("Planadmin").Rows(o).Item("Bemanding1")).Split("-")
                                                                                    Exit For
                                                                                Else
                                                                                    BemandingToUse = CStr(dsplanadminmax.Tables("Planadmin").Rows(o).Item("Bemanding2")).Split("-")
                                                                                    Exit For
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    Next

                                                                    ' The extra room is only used when ErDerKonflikter
                                                                    ' returns "ja" and the person is not already in its
                                                                    ' cell.
                                                                    If Planfordel_new_sub.ErDerKonflikter(dag, idnavn(Arr(x), 0), dsplan, dsplan1, dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)).ToString, arrx(zy), kontrol, kontrol_newok) = "ja" AndAlso InStr(dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)).ToString, "[" & idnavn(Arr(x), 0) & "]") = 0 Then

                                                                        Dim MyDatex2 As Date = DatoHelper.datetodato(dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, "")

                                                                        ' This count adds "]" and "%" characters, so a
                                                                        ' trainee marker counts too. "[1],[2] +% Oplæring"
                                                                        ' gives 3 against the target for dag + 1.
                                                                        If KompetenceModule.HasUserKompThisDayNew(idnavn(Arr(x), 0), idnavn(Arr(x), 11), Plan_new.copy_plannr, Planfordel_new_sub.FindSpcKompForRoom(arrx(zy), Plan_new.DGV1ST).ToString, DatoHelper.datotodate(MyDatex2)) = True AndAlso Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, BrugerKode, Funk_Start_tid, Funk_Slut_tid, Funk_interval, Funk_interval1, True) = "Ja" AndAlso (dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)).ToString.Length - dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)).ToString.Replace("]", "").Replace("%", "").Length) < CInt(BemandingToUse(dag + 1)) Then
                                                                            '[00001]+%
                                                                            If dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)).ToString <> "" Then
                                                                                dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)) += ","
                                                                            End If
                                                                            dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)) = dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy)) & "[" & idnavn(Arr(x), 0) & "]" & newRoomList
                                                                            KompetenceModule.RefreshKompetenceForPlan(dsplan1.Tables("Plan1").Rows(dag).Item("Dato").ToString, dsplan1, -1)
                                                                            Plan_log.Ugeplan_log_Function(idnavn(Arr(x), 0), "Indsat i rum (+" & dsplan.Tables("Planadmin").Rows(RumType).Item("Navn") & "): ", arrx(zy), dsplan1.Tables("Plan1").Rows(dag).Item("Dato"), Plan_new.plannr, Plan_funk.Logon_user.Id1, "", "Ugeplan", Planfordel_new_sub.FindSpcKompForRoom(arrx(zy), Plan_new.DGV1ST).ToString)
                                                                            ' Here the whole dsplan1 cell is copied into dsplan2
                                                                            ' rather than appended, so the two cells match.
                                                                            dsplan2.Tables("Plan").Rows(datomandag + dag).Item("r" & arrx(zy)) = dsplan1.Tables("Plan1").Rows(dag).Item("r" & arrx(zy))
                                                                            ' If the extra room's EjFjern is "1" for the day,
                                                                            ' the person is left in the unassigned list.
                                                                            If SkalIndsætteMen_Fjerne_Hvis_tilbage_som_ikke_fordelt = False Then
                                                                                Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag) = Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(dag).Replace("," & "[" & idnavn(Arr(x), 0) & "]" & ",", ",")
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next

                                                        End If

                                                        ' On success before the last day of the run, dag
                                                        ' moves forward. For dag 2 and a run of 3 that all
                                                        ' succeed, dag goes 2, 3, 4, and the outer loop then
                                                        ' steps to 5.
                                                        If Antaldageleft < AntalDage - 1 Then
                                                            dag += 1
                                                        End If
                                                    Else
                                                        ' On a rejected day inside a run, dag steps back one
                                                        ' and the run ends. For example, failing on day 3 of
                                                        ' a run begun at 2 returns dag to 2 before the outer
                                                        ' loop increments it.
                                                        If Antaldageleft > 0 Then dag -= 1
                                                        Exit For
                                                    End If
                                                End If
                                            End If

                                        Next

                                    End If
                                End If
                            Next


                        Next
                    Next
                End If


            Next

        End If

    End Sub
    ''' <summary>
    ''' Returns a comma-separated list of idnavn row indexes, with no leading or trailing comma.
    ''' First come people sorted by ascending competence count, then people in a training period of
    ''' 1000 or more for a room in this plan. The same index can appear more than once.
    ''' </summary>
    Shared Function FindPersonsWithFewKompetence()
        'idnavn(Maxbruger, 12) fremtidig antal kompetencer
        Dim AfvigelseFraMålSamlet As Int32 = 0
        Dim NavnT As String = ""

        Dim Personer_med_kun_komp As Int32 = 0
        'hvad er målet:
        '100% er 2 komp og over
        '50% er 1 kom 75% 1.3,  60% 1.1 50% 1.0
        '1.3
        For i = 0 To Maxbruger - 1
            Dim myuser = New SingleUser
            ' Ansat_Vikar_7_dage gives seven comma-separated "a|b" entries. A person counts only
            ' if at least one day has "0" in its second field; everyone else is skipped.
            Dim ansatDage As String = Plan_funk.Ansat_Vikar_7_dage(Date.Now, idnavn(i, 10), Plan_new.plannr, myuser)
            Dim dage() As String = ansatDage.Split(",")
            Dim senOK As Boolean = True
            For x = 0 To 6
                Dim dagFelter() As String = dage(x).Split("|")
                If dagFelter(1) = "0" Then senOK = False : Exit For
            Next
            If senOK = True Then Continue For

            Dim ok As String = Plan_funk.Ansat_I_Fremtid(Plan_new.plannr, idnavn(i, 10), "", 0)
            If ok = "Ja" Then

                ' Only people employed in the future with more than one competence add to the
                ' average.
                If CInt(idnavn(i, 12)) > 1 Then
                    AfvigelseFraMålSamlet += idnavn(i, 12)
                    Personer_med_kun_komp += 1
                End If
            End If

        Next
        Dim AntalFordel As Int32 = 0
        If Personer_med_kun_komp > 0 AndAlso Plan_new.FaaKompetencerFordelProcent.ToString <> "" Then
            ' Average count times percent / 10. For counts 2, 3 and 4 with
            ' FaaKompetencerFordelProcent "20": 9 / 3 * 2 = 6. CInt rounds halves to even.
            AntalFordel = CInt(AfvigelseFraMålSamlet / Personer_med_kun_komp * (CInt(Plan_new.FaaKompetencerFordelProcent) / 10))
        End If
        Dim Brugerliste As String = ""
        ' Counts from 2 up to AntalFordel - 1 are collected in ascending order, so AntalFordel 6
        ' takes counts 2 to 5. AntalFordel 2 or less adds nobody here, and a count of 1 is never
        ' taken.
        For y = 2 To AntalFordel - 1
            For i = 0 To Maxbruger - 1
                Dim myuser = New SingleUser
                Dim ansatDage As String = Plan_funk.Ansat_Vikar_7_dage(Date.Now, idnavn(i, 10), Plan_new.plannr, myuser)
                Dim dage() As String = ansatDage.Split(",")
                Dim senOK As Boolean = True
                For x = 0 To 6
                    Dim dagFelter() As String = dage(x).Split("|")
                    If dagFelter(1) = "0" Then senOK = False : Exit For
                Next
                If senOK = True Then Continue For
                Dim ok As String = Plan_funk.Ansat_I_Fremtid(Plan_new.plannr, idnavn(i, 10), "", 0)
                If ok = "Ja" Then
                    If idnavn(i, 12) = y Then
                        Brugerliste &= i & ","
                        NavnT += "- " & DatoHelper.Id1toID(idnavn(i, 0), "")
                    End If
                End If
            Next
        Next

        ' This pass has no employment test. It adds anyone not yet listed who has a period with
        ' field 2 of 1000 or more that starts on or before dato and ends on or after dato1.
        For i = 0 To Maxbruger - 1
            If InStr("," & Brugerliste & ",", "," & i & ",") = 0 Then
                Dim arr() As String = idnavn(i, 11).Split("-")
                For x = 0 To arr.Length - 1
                    Dim arr1() As String = arr(x).Split(",")

                    If arr1.Length > 1 Then
                        For z = 0 To dsplanadminmax.Tables("Planadmin").Rows.Count - 1
                            ' Each "-" item has the form "plannr:Nr" followed by ",from:to:value"
                            ' parts, and only items for a room of the current plan not fetched
                            ' from another plan are examined.
                            If dsplanadminmax.Tables("Planadmin").Rows(z).Item("Hent_Fra_Anden_Plan").ToString <> "True" AndAlso arr1(0) = Plan_new.plannr & ":" & dsplanadminmax.Tables("Planadmin").Rows(z).Item("Nr").ToString Then
                                For zy = 1 To arr1.Length - 1
                                    Dim arr2() As String = arr1(zy).Split(":")
                                    ' The from/to fields are compared with dato and dato1 after
                                    ' DatoHelper.datotodate conversion. A person gets one entry
                                    ' for each matching period.
                                    If (arr2(2) >= 1000) AndAlso (arr2(0) <= DatoHelper.datotodate(dato)) And (arr2(1) >= DatoHelper.datotodate(dato1)) Then
                                        Brugerliste &= i & ","
                                        NavnT += "- " & DatoHelper.Id1toID(idnavn(i, 0), "")
                                    End If
                                Next
                                Exit For
                            End If

                        Next
                    End If
                Next
            End If
        Next
        ' An empty list gives "", which makes the caller's split yield one empty entry; that entry
        ' is skipped there.
        Return Brugerliste.Trim(",")
    End Function
    ''' <summary>
    ''' Returns "Ja" if the id appears in the day's grid column on any row of category "4",
    ''' otherwise "Nej". Every row is scanned, with no early exit.
    ''' </summary>
    Shared Function Vikar_Denne_Dag(ByRef Id1 As Int32, ByVal Dag As Int32)
        Dim x As Int32
        ' Each day takes two grid columns starting at column 2, so day 0 reads column 2 and day 3
        ' reads column 8.
        Dag = 2 + (Dag * 2)
        Vikar_Denne_Dag = "Nej"
        While x < Plan_new.DataGridView1.RowCount
            ' The category comes from the parallel DGV1ST list, so it must have an entry for every
            ' grid row.
            If Plan_new.DGV1ST(x).Fremmode_kategori = "4" Then
                If InStr(Plan_new.DataGridView1.Rows(x).Cells(Dag).Value, "[" & Id1 & "]") > 0 Then
                    Vikar_Denne_Dag = "Ja"
                End If
            End If

            x = x + 1
        End While

    End Function

End Class
