' Loads one week of the selected plan into the form's grids. It resets menus and flags according
' to the user's rights, then loads comments, wish-plan texts and the staff employed or working as
' vikar on each day. It reads the week's seven Ugeplan rows and three weeks of codes, and decides
' whether this user may edit the week or must see it read only. It then builds one grid row per
' active function, either from this plan's own cells or imported from another plan or a web
' service, and stores each row's settings in DGV1ST under the same index. Counters, norm hours,
' working rules and checks run last. Arrays such as navn, allenavn, paArb, Vikar and
' NorneTix_Koder3uger are form-level, so their contents remain after the call.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Net
Imports Independentsoft.Exchange
Imports System.Threading
Imports Calendar.DayView
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports System.Reflection

Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Com changes the run in three places. "Update" suppresses the week-busy message box. "tjek
    ''' ikke koder" skips Tjek_DGV_med_traad. "Plan_new_Oversigt_no_update" skips syncing
    ''' Plan_new_OversigtLon. The empty default does all three.
    ''' </summary>
    Sub Plan_udfyld(Optional Com As String = "")

        ' The stopwatch key joins the plan number and the week's Monday with "|". StopWatch_tag is
        ' emptied so the checkpoint times appended near the end start from this load.
        Plan_Week_StopWatch = plannr & "|" & Ugedato
        StopWatch_tag = ""
        StopWatch.Reset()
        StopWatch.Start()

        ValgMuligPersonale_new.Close()


        ' The day headers go back to the plain day name with a trailing space, which drops
        ' whatever suffix a previous load or view added.
        DataGridView1.Columns("Mandag").HeaderCell.Value = "Mandag "
        DataGridView1.Columns("Tirsdag").HeaderCell.Value = "Tirsdag "
        DataGridView1.Columns("Onsdag").HeaderCell.Value = "Onsdag "
        DataGridView1.Columns("Torsdag").HeaderCell.Value = "Torsdag "
        DataGridView1.Columns("Fredag").HeaderCell.Value = "Fredag "
        DataGridView1.Columns("Lørdag").HeaderCell.Value = "Lørdag "
        DataGridView1.Columns("Søndag").HeaderCell.Value = "Søndag "

        Me.Text = "Plan " & Plannavn

        ' Records that this plan's week was opened for editing, together with the current search
        ' text and the week's start date.
        FullLog("Ugeplan (" & Plannavn & ")", Sog.Text, "Rediger", DatoHelper.datotodate(Datestart.Value))
        TimerCheckIn.Enabled = True

        Array.Clear(Helligdage, 0, Helligdage.Length)
        ' Super holds per-plan entries written as "-<plannr>(...)". Any such entry for this plan
        ' other than "(Ø)" limits the user. For example, with plannr 12, an entry "-12(" followed
        ' by anything other than "Ø)" disables the three menus and sets LimitedAccess. "-12(Ø)",
        ' or no entry at all, leaves them enabled. The comparison is binary, so it is case
        ' sensitive.
        If InStr(Logon_user.Super, "-" & plannr & "(", CompareMethod.Binary) > 0 _
           AndAlso InStr(Logon_user.Super, "-" & plannr & "(Ø)", CompareMethod.Binary) = 0 Then
            RedigereToolStripMenuItem.Enabled = False
            GåTilToolStripMenuItem.Enabled = False
            MTTListeToolStripMenuItem1.Enabled = False
            LimitedAccess = True
        Else
            RedigereToolStripMenuItem.Enabled = True
            GåTilToolStripMenuItem.Enabled = True
            MTTListeToolStripMenuItem1.Enabled = True
            LimitedAccess = False
        End If

        ' Unlike the check above, any "-<plannr>(" entry, including "(Ø)", hides the wish-plan
        ' menu. The menu's visibility is left untouched when OnskePlanActive is False.
        If OnskePlanActive = True Then
            If InStr(Logon_user.Super, "-" & plannr & "(", CompareMethod.Binary) > 0 Then
                OnskePlanToolStripMenuItem.Visible = False
            Else
                OnskePlanToolStripMenuItem.Visible = True
            End If

        End If


        ' These two flags stay set while the grid is rebuilt. Loadplan is briefly turned off only
        ' around restoring the group selection further down.
        AllowCellPainting = False
        Loadplan = True

        LogudPanel.Visible = False
        TimerEndsession.Enabled = True

        timertickvalue = 0
        Log_Function.Dispose()
        Beskrivelse_panel.Visible = False
        OutlookUpdatePlanLock = False

        ' Stays True while the grid is filled. It is set back to False near the end of the branch
        ' that fills an existing week, and it is toggled around the single cell rewrite in the
        ' vikar pass.
        Aendrefelt_gem_ej = True
        TimerFordelt_vagter.Interval = 200

        Andringer_Pa_Siden = "Nej"

        Panel1.Visible = False
        Normtimer_enkeltperson.Visible = False
        Dim x, i As Integer


        ' When the code view DataGridView2 is showing, the form switches back to DataGridView1. It
        ' asks for the codes view to be redone and carries the scroll position across.
        If DataGridView2.Visible Then

            Rette_efter_vist_koder_Datagridview2 = "Ja"


            DataGridView1.Visible = True
            DataGridView2.Visible = False
            Me.BackColor = Color.WhiteSmoke

            Hvem_er_ikke_indsat_box_new.Enabled = True

            Panel1.Visible = False


            ' The row index copied from the other grid may not be valid in DataGridView1, so a
            ' failed assignment is ignored.
            Try
                DataGridView1.FirstDisplayedScrollingRowIndex = DataGridView2.FirstDisplayedScrollingRowIndex
            Catch ex As Exception
            End Try

            DataGridView1.Focus()


        End If


        Try
            ' Helligdage was cleared above. The worker is started only when it is not already
            ' running, and any exception from starting it is swallowed.
            If BGWorkerHelligdage.IsBusy <> True Then
                ' Start the asynchronous operation.
                BGWorkerHelligdage.RunWorkerAsync()
            End If

        Catch

        End Try

        ' Index 0 is Monday and index 6 is Sunday in these per-day arrays. They are emptied here
        ' because the function loop below appends to Vikar with "&", and the vikar pass later
        ' reads Vikar_koder.
        Vikar(0) = ""
        Vikar(1) = ""
        Vikar(2) = ""
        Vikar(3) = ""
        Vikar(4) = ""
        Vikar(5) = ""
        Vikar(6) = ""

        For i = 0 To 6
            Vikar_koder(i) = ""
        Next

        For i = 0 To 6
            navne(i) = ""
        Next


        x = 0
        Maxgridrow = 0

        Indlas.Text = "Indlaser plan"
        Fordelknap.Enabled = True
        Cballe.Enabled = True
        Sog.Enabled = True
        If pillSog IsNot Nothing Then
            pillSog.Enabled = True
        End If
        ProgressBar1.Visible = False

        ' After the clear, each Rows.Add gives a new index equal to Rows.Count - 1. That index is
        ' the one used for the row's DGV1ST entry.
        DataGridView1.Rows.Clear()

        Dim mandag, tirsdag, onsdag, torsdag, fredag, lordag, sondag As String
        Dim mand, tirs, onsd, torsd, fred, lord, sond As String
        Dim Sql1, Sql2 As String
        Dim Antal As Integer


        ' The day strings come in pairs. The long names hold a day's display text and the short
        ' names hold the raw cell text, and both are overwritten for each function row.
        mandag = "" : tirsdag = "" : onsdag = "" : torsdag = "" : fredag = "" : lordag = "" : sondag = ""
        mand = "" : tirs = "" : onsd = "" : torsd = "" : fred = "" : lord = "" : sond = ""
        Sql1 = "" : Sql2 = ""

        Antal = 0

        Dim T As String = ""

        ' One DataSet is reused for every function imported from another plan. The query text T
        ' decides when it has to be read again.
        Dim dsAndenPlan As New DataSet
        CommentParameter.Clear()


        ' GetDsComment receives the week's start date and 6, along with the plan number. The
        ' "Comment" table it returns is flattened into CommentParameter below.
        Dim ds As DataSet = GetDsComment(Me,
                              datotodate(Datestart.Value),
                              6,
                              plannr)



        ' Each comment becomes one CommentParameter entry per day it covers. The entry is keyed
        ' "|<Id11>|<day>" and carries the comment's id, dates, text, creator and colour. A comment
        ' with no EndDato is given its own Dato as end date, so it yields exactly one entry.
        For IndPrev = 0 To ds.Tables("Comment").Rows.Count - 1
            If ds.Tables("Comment").Rows(IndPrev)("EndDato").ToString = "" Then
                ds.Tables("Comment").Rows(IndPrev)("EndDato") = ds.Tables("Comment").Rows(IndPrev)("Dato").ToString
            End If

            Dim daysdiff As Integer = 0

            ' The day difference is inclusive at both ends through the 0-to-daysdiff loop. A
            ' comment running Monday to Wednesday gives daysdiff 2 and three entries, for Monday,
            ' Tuesday and Wednesday.
            Dim result As TimeSpan = datetodato(ds.Tables("Comment").Rows(IndPrev)("EndDato"), "").Subtract(datetodato(ds.Tables("Comment").Rows(IndPrev)("Dato").ToString, ""))

            daysdiff = result.Days

            For IndAdd = 0 To daysdiff
                CommentParameter.Add({"|" & ds.Tables("Comment").Rows(IndPrev)("Id11").ToString & "|" & datotodate(datetodato(ds.Tables("Comment").Rows(IndPrev)("Dato").ToString, "").AddDays(IndAdd)), ds.Tables("Comment").Rows(IndPrev)("Id11").ToString, ds.Tables("Comment").Rows(IndPrev)("Dato").ToString, ds.Tables("Comment").Rows(IndPrev)("Text").ToString, ds.Tables("Comment").Rows(IndPrev)("Id1").ToString, ds.Tables("Comment").Rows(IndPrev)("CreateId11").ToString, ds.Tables("Comment").Rows(IndPrev)("EndDato").ToString, ds.Tables("Comment").Rows(IndPrev)("Color").ToString})
            Next

        Next


        ' Only wish-plan texts that are non-empty, inside this week and belonging to this licence
        ' and plan are kept.
        dsWishPlanTekst = Nothing
        Sql2 = "SELECT * FROM WishPlanTekst where Dato >= " & Ugedato & " and dato <= " & Ugedato2 & " and Tekst <> '' and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr
        dsWishPlanTekst = connect_db.SQL_con(Sql2, "PlanWishTekst", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")


        '' Få styr på hvem der er ansat denne dag......
        HentBrugere()

        Dim StopArray2 As New Stopwatch
        StopArray2.Start()
        Dim Indx As Integer = 0

        ' allenavn gets one slot per row of dsbrugerallenavn. Slot 0 is UserId and slot 1 is id.
        ' Slots 2 to 8 are Monday to Sunday, each holding two day flags at depths 0 and 1. Slots
        ' 10 to 14 are Plan_Ansat, Kompetence, Kompetence_alle, AfspLocal and FatherId.
        While x < dsbrugerallenavn.Tables("Bruger").Rows.Count

            allenavn(x, 0, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("UserId").ToString
            allenavn(x, 1, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("id").ToString
            allenavn(x, 10, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString
            allenavn(x, 11, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("Kompetence").ToString
            allenavn(x, 12, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("Kompetence_alle").ToString
            allenavn(x, 13, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("AfspLocal").ToString

            Dim tempSU As Object = New SingleUser
            All_Users.GetSingelUserFromId1(tempSU, allenavn(x, 0, 0))

            ' An empty FatherId is replaced by the user's own Id1 inside the DataSet row. Slot 14
            ' therefore always holds a usable id.
            If dsbrugerallenavn.Tables("Bruger").Rows(x).Item("FatherId").ToString = "" Then dsbrugerallenavn.Tables("Bruger").Rows(x).Item("FatherId") = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("Id1")
            allenavn(x, 14, 0) = dsbrugerallenavn.Tables("Bruger").Rows(x).Item("FatherId").ToString

            ' Ansat_Vikar_7_dage returns seven comma-separated day entries starting at the week's
            ' Monday. Each entry is split on "|", and its first two fields are stored as that
            ' day's flags.
            Dim AnsatVikarDage As String() = Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), dsbrugerallenavn.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString, plannr, tempSU).ToString.Split(",")

            Indx = 0
            While Indx <= 6

                Dim OneDay As String() = AnsatVikarDage(Indx).Split("|")
                allenavn(x, 2 + Indx, 0) = OneDay(0)
                allenavn(x, 2 + Indx, 1) = OneDay(1)

                Indx = Indx + 1
            End While

            x = x + 1

        End While


        Dim n As Integer

        n = 0
        While n <= 6
            Hvem_er_ansat_denne_dag(n) = ""
            Hvem_er_ansat_denne_dag_ID(n) = ""
            Hvem_er_vikar_denne_dag(n) = ""
            n = n + 1
        End While

        AlleNavnPaaPlan = ""

        Array.Clear(navn, 0, navn.Length)
        Dim NavnIndex As Integer = 0

        ' This second pass over dsbrugernavn keeps only users employed for part of the week. They
        ' are packed into navn and SingleUser at consecutive indexes.
        Dim TT As Integer = dsbrugernavn.Tables("Bruger").Rows.Count - 1

        x = 0



        While x <= TT
            ' The period check runs twice. The first call, with an empty last argument, only
            ' decides whether the user's SingleUser record is fetched. The second call repeats the
            ' check with that user's PlanAnsatSD before the user is kept.
            If Ansat_I_En_Del_Af_Perioden(plannr, dsbrugernavn.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString, Ugedato, Ugedato2, "") = "Ja" Then


                Dim tempSU As Object = New SingleUser
                All_Users.GetSingelUserFromId1(tempSU, dsbrugernavn.Tables("Bruger").Rows(x).Item("UserID").ToString)

                If Ansat_I_En_Del_Af_Perioden(plannr, dsbrugernavn.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString, Ugedato, Ugedato2, tempSU.PlanAnsatSD) = "Ja" Then

                    ' SingleUser and navn share NavnIndex, so slot k in one belongs to the same
                    ' person as slot k in the other.
                    SingleUser(NavnIndex) = tempSU

                    navn(NavnIndex, 0, 0) = dsbrugernavn.Tables("Bruger").Rows(x).Item("UserID").ToString
                    ' This is a comma-terminated list of every kept UserID.
                    ' Get_grupper_as_ArrayList uses it to build the group list.
                    AlleNavnPaaPlan = AlleNavnPaaPlan & navn(NavnIndex, 0, 0) & ","
                    navn(NavnIndex, 1, 0) = dsbrugernavn.Tables("Bruger").Rows(x).Item("id").ToString
                    Dim AnsatVikarDage As String() = Ansat_Vikar_7_dage(Datestart.Value.AddDays(0), dsbrugernavn.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString, plannr, tempSU).ToString.Split(",")

                    Indx = 0
                    While Indx <= 6

                        Dim OneDay As String() = AnsatVikarDage(Indx).Split("|")
                        ' A day entry of "1|0|..." counts as employed: "[Id1]" is appended to that
                        ' day's employed list and ",id," to its id list. Any entry whose second
                        ' field is 1 counts only as vikar, so "1|1|..." goes to the vikar list and
                        ' not to the employed list.
                        If OneDay(0) = 1 AndAlso OneDay(1) = 0 Then
                            Hvem_er_ansat_denne_dag(Indx) += "[" & dsbrugernavn.Tables("Bruger").Rows(x).Item("Id1").ToString & "]"
                            Hvem_er_ansat_denne_dag_ID(Indx) += "," & dsbrugernavn.Tables("Bruger").Rows(x).Item("id").ToString & ","
                        End If
                        If OneDay(1) = 1 Then
                            Hvem_er_vikar_denne_dag(Indx) += "[" & dsbrugernavn.Tables("Bruger").Rows(x).Item("Id1").ToString & "]"
                        End If
                        ' navn slots 2 to 8 hold the three day fields for Monday to Sunday. The
                        ' remaining slots are rewritten on every pass of the day loop, so slot 9
                        ' depth 0 ends up with Sunday's third field.
                        navn(NavnIndex, 2 + Indx, 0) = OneDay(0)
                        navn(NavnIndex, 2 + Indx, 1) = OneDay(1)
                        navn(NavnIndex, 2 + Indx, 2) = OneDay(2)
                        navn(NavnIndex, 9, 0) = OneDay(2)
                        navn(NavnIndex, 9, 1) = tempSU.PlanAnsat

                        navn(NavnIndex, 10, 0) = Kompetence.ConvertOldToNewKompetence(plannr, dsbrugernavn.Tables("Bruger").Rows(x).Item("Kompetence").ToString, dsbrugernavn.Tables("Bruger").Rows(0).Item("Funktioner").ToString, "", dsUgeplanadmin, "Plan")
                        navn(NavnIndex, 11, 0) = Kompetence.ConvertOldToNewKompetence(plannr, dsbrugernavn.Tables("Bruger").Rows(x).Item("Kompetence_alle").ToString, dsbrugernavn.Tables("Bruger").Rows(0).Item("Funktioner").ToString, "Kompetence_alle", dsUgeplanadmin, "Plan")
                        navn(NavnIndex, 12, 0) = dsbrugernavn.Tables("Bruger").Rows(x).Item("LocalSingleRules").ToString

                        navn(NavnIndex, 13, 0) = dsbrugernavn.Tables("Bruger").Rows(x).Item("AfspLocal").ToString

                        If dsbrugernavn.Tables("Bruger").Rows(x).Item("FatherId").ToString = "" Then dsbrugernavn.Tables("Bruger").Rows(x).Item("FatherId") = dsbrugernavn.Tables("Bruger").Rows(x).Item("Id1").ToString
                        navn(NavnIndex, 14, 0) = dsbrugernavn.Tables("Bruger").Rows(x).Item("FatherId").ToString


                        Indx = Indx + 1

                    End While

                    AllePaaPlan(Indx) = AllePaaPlan(Indx) & ",[" & navn(NavnIndex, 0, 0) & "],"

                    NavnIndex = NavnIndex + 1
                End If
            End If
            x = x + 1

        End While

        ' Maxnavnid1 is the number of filled navn and SingleUser slots, not the highest index.
        Maxnavnid1 = NavnIndex


        Dim grupping_liste As New ArrayList
        ' The current group is remembered by index and by display text before the list is rebuilt.
        ' It is then restored by matching the text, because the same group may sit at a different
        ' index in the new list.
        Dim SaveSelectedIndex As Integer = ComboBoxGrupper.SelectedIndex
        Dim SaveSelectedIndexText As String = ComboBoxGrupper.Text
        grupping_liste = Get_grupper_as_ArrayList("Vælg", AlleNavnPaaPlan, False, plannr, Ugedato, Ugedato2)

        ComboBoxGrupper.DataSource = grupping_liste
        ComboBoxGrupper.DisplayMember = "FullName"
        ComboBoxGrupper.ValueMember = "ShortName"
        ComboBoxGrupper.SelectedIndex = 0

        Try

            ' With no earlier selection (index -1), the list simply stays on its first item.
            If SaveSelectedIndex > -1 Then
                Dim tempInd As Integer = -1

                For loopIndex As Integer = 0 To grupping_liste.Count - 1
                    If grupping_liste(loopIndex).FullName = SaveSelectedIndexText Then
                        tempInd = loopIndex
                        Exit For
                    End If
                Next

                If tempInd > -1 Then
                    Loadplan = False ' Lave denne procedure for at undgå laden to gange på plan load
                    ComboBoxGrupper.SelectedIndex = tempInd
                    Loadplan = True
                Else
                    ' When the earlier group no longer exists, the search box is emptied, focused,
                    ' and given an Enter keystroke.
                    Sog.Text = ""
                    Sog.Focus()
                    SendKeys.Send("{enter}")
                End If
            End If
        Catch ex As Exception

        End Try


        x = 0
        StopArray2.Stop()
        '' Finde den aktuelle plan
        Sql2 = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " order by Dato"

        ' SELECT TOP 7 ordered by Dato returns at most one row per weekday for this licence and
        ' plan.
        Dim dsPlanen As New DataSet

        dsPlanen = connect_db.SQL_con(Sql2, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, True, "", "")

        ' When at least six rows came back, all seven must be present and row i must carry Monday
        ' plus i days. A week with exactly six rows therefore fails at i = 6. Any mismatch shows
        ' the support message and stops loading. Fewer than six rows skip the check, and an empty
        ' week is handled later as not yet created.
        If dsPlanen.Tables("Ugeplan").Rows.Count >= 6 Then
            i = 0

            While i <= 6

                If i >= dsPlanen.Tables("Ugeplan").Rows.Count OrElse dsPlanen.Tables("Ugeplan").Rows(i).Item("Dato").ToString <> datotodate(datetodato(Ugedato, "").AddDays(i)) Then MsgBox("Fejl - kontakt Support") : Exit Sub

                i = i + 1

            End While

        End If

        Dim UserCodeIds(,) As String

        ' Codes from the user-code table are fetched only when that table starts no later than the
        ' Sunday after this week. If it starts later, no day in the 21-day loop below reaches the
        ' branch that reads UserCodeIds, so leaving it unset is never read.
        If ParameterGrouddata.UserCodeTableFromDate <= datotodate(datetodato(Ugedato2, "").AddDays(7)) Then

            ' Monday's employed list is turned into an id array. For example, "[a][b]" becomes
            ' "[a[b" after the "]" are removed, and the split on "[" gives "", "a" and "b". The
            ' same list is used for all 21 days, starting from the previous Monday.
            UserCodeIds = GetUserCodeFromDB(21, Hvem_er_ansat_denne_dag(0).Replace("]", "").Split("["), datotodate(datetodato(Ugedato, "").AddDays(-7)), False, False)

        End If


        '' 3 Koder fra i går

        Sql1 = "SELECT TOP 21 Bruger_navn, Bruger,Bruger_Logtid, Koder_I_Nornetix, Dato FROM Ugeplan where Dato >= " & datotodate(datetodato(Ugedato, "").AddDays(-7)) & " and Dato <= " & datotodate(datetodato(Ugedato2, "").AddDays(7)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " order by Dato"


        ' This row set feeds only the day-by-day fallback below, for days that fall before the
        ' code table's start date. It is reset once the loop is done.
        Dim dsPrevPlan As New DataSet
        dsPrevPlan = connect_db.SQL_con(Sql1, "Ugeplan", "Planread1 Plan_udfyld", Nothing, False, True, "", "")

        Dim PrevDate As Date = datetodato(Ugedato, "").AddDays(-7)

        ' i = 0 is Monday of the previous week, 7 is this Monday, and 14 is next Monday. Days
        ' before the code table's start date use Koder_I_Nornetix from the stored rows. A day with
        ' no row keeps whatever NorneTix_Koder3uger already held.
        For i = 0 To 20

            If ParameterGrouddata.UserCodeTableFromDate <= datotodate(PrevDate.AddDays(i)) Then
                NorneTix_Koder3uger(i) = UserCodeIds(i, 0)
            Else
                ' Every stored row is compared with the day. If two rows carried the same date,
                ' the later one would win.
                For IndFind = 0 To dsPrevPlan.Tables("Ugeplan").Rows.Count - 1

                    If PrevDate.AddDays(i) = datetodato(dsPrevPlan.Tables("Ugeplan").Rows(IndFind).Item("Dato").ToString, "") Then
                        NorneTix_Koder3uger(i) = dsPrevPlan.Tables("Ugeplan").Rows(IndFind).Item("Koder_I_Nornetix").ToString
                    End If
                Next
            End If


        Next

        dsPrevPlan.Reset()

        GetVagterTilsalg()
        Get_Ugeplan_Fejl_Accept()

        Dim CanIOpenWeek() As String
        ' IsWeekFree returns two fields joined by Chr(255): a Boolean as text and a message. An
        ' empty message means the week is free for this user.
        CanIOpenWeek = IsWeekFree(dsPlanen, Logon_user.Id1, LogoutTime).split(Chr(255))

        If CanIOpenWeek(0) = False AndAlso CanIOpenWeek(1) <> "" AndAlso AllowAnotherUserSameWeek = False Then

            ' The user may retry up to four times. Each "Yes" waits three seconds, reads the week
            ' again and re-checks it. The loop ends on "No", or as soon as the message comes back
            ' empty.
            For Ind As Integer = 0 To 3
                Dim beskedudfyld5 As String = "(" & Ind + 1 & "/4) " & CanIOpenWeek(1) & Environment.NewLine & Environment.NewLine
                beskedudfyld5 = beskedudfyld5 & "Vil du prøve igen?"

                Dim titleudfyld5 As String = "Ugen optaget!!"

                Dim DoSomeThing As DialogResult = MessageBox.Show(Me, beskedudfyld5, titleudfyld5, MessageBoxButtons.YesNo)

                If DoSomeThing <> DialogResult.Yes Then
                    Exit For
                Else

                    System.Threading.Thread.Sleep(3000)

                    dsPlanen.Clear()
                    dsPlanen = connect_db.SQL_con(Sql2, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, True, "", "")
                    CanIOpenWeek = IsWeekFree(dsPlanen, Logon_user.Id1, LogoutTime).Split(Chr(255))
                    If CanIOpenWeek(1) = "" Then
                        Exit For
                    End If

                End If

            Next
        End If


        ' Either the week is taken for this user and the grid opened for editing (the Rum column
        ' stays locked), or it is made read only. Loading continues in both cases.
        If CanIOpenWeek(1) = "" OrElse AllowAnotherUserSameWeek = True Then

            BrugerAfUgen(True)

            DataGridView1.ReadOnly = False
            DataGridView1.Columns("Rum").ReadOnly = True
            Fordelknap.Enabled = True

            For IndBGC = 0 To dgvData.Rows.Count - 1
                dgvData.Rows(IndBGC).ReadOnly = False
            Next

        Else


            ' A refresh passed Com = "Update" makes the week read only without showing the busy
            ' message.
            If Com <> "Update" Then
                Me.BringToFront()

                Thread.Sleep(100)
                Me.BringToFront()
                Dim beskedudfyld As String = CanIOpenWeek(1).ToString
                Dim titleudfyld As String = "Ugen optaget!"

                MessageBox.Show(Me, beskedudfyld, titleudfyld, MessageBoxButtons.OK)

            End If


            MakePlanReadonly()

        End If


        Dim dsWishPlan As New DataSet
        Sql2 = "SELECT  TOP 7  Dato, Lock FROM WishPlan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " and Lock not like '%-1000-%' order by Dato"
        dsWishPlan = connect_db.SQL_con(Sql2, "WishPlan", "Plan_new_oversigt", Nothing, False, True, "", "")

        i = 0
        While i <= 13
            WishPlanPlanned(i) = False
            i = i + 1
        End While


        ' WishPlanPlanned is indexed by grid display column, not by day. Column c stands for day
        ' (c - 1) / 2, so column 5 is Wednesday. A wish-plan row for that date turns the column
        ' header brown. Only odd indexes up to 13 are ever set True.
        For i = 0 To dsWishPlan.Tables("WIshPlan").Rows.Count - 1
            For indftv = 1 To DataGridView1.ColumnCount - 1 Step 2
                If datotodate(datetodato(Ugedato, "").AddDays((indftv - 1) / 2)) = dsWishPlan.Tables("WIshPlan").Rows(i)("Dato") Then
                    WishPlanPlanned(indftv) = True
                    DataGridView1.Columns(indftv).HeaderCell.Style.BackColor = Color.Brown
                    Exit For
                End If
            Next
        Next


        ' A Monday row whose Ugeplan_sendt_til_web is "-1" marks the page as having changes.
        If dsPlanen.Tables("Ugeplan").Rows.Count > 0 Then
            If dsPlanen.Tables("Ugeplan").Rows(0).Item("Ugeplan_sendt_til_web").ToString = "-1" Then
                Andringer_Pa_Siden = "Ja"
            End If
        End If


        '' checker CHK

        Dim IndQW As Integer

        If dsPlanen.Tables("Ugeplan").Rows.Count > 0 Then

            ' From the code table's start date on, each day's Koder_I_Nornetix is replaced with
            ' codes for that day's employed and vikar staff. When Monday is planned in the wish
            ' plan, the codes are not read from the closed table.
            If ParameterGrouddata.UserCodeTableFromDate <= dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then

                Dim AnsatOgVikarPrDag(6) As String
                Dim ReadFromClosedTable As Boolean

                Dim AnsatIdNumberDb2(,) As String


                For IndQW = 0 To 6

                    ' Each day's list combines the employed "[Id1]" entries and the vikar entries,
                    ' so codes are fetched for both groups.
                    AnsatOgVikarPrDag(IndQW) = Hvem_er_ansat_denne_dag(IndQW) & Hvem_er_vikar_denne_dag(IndQW)

                Next

                ReadFromClosedTable = True

                ' WishPlanPlanned(1) is Monday's display column.
                If WishPlanPlanned(1) = True Then ReadFromClosedTable = False

                AnsatIdNumberDb2 = GetUserCodeFromDB(7, AnsatOgVikarPrDag, dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString, ReadFromClosedTable, False)

                For IndQW = 0 To 6

                    ' Only the in-memory copy of the week's rows receives the fetched codes. The
                    ' table is reset at the end of the load.
                    dsPlanen.Tables("Ugeplan").Rows(IndQW)("Koder_I_Nornetix") = AnsatIdNumberDb2(IndQW, 0)

                Next

            End If

            ' The per-day MTT codes are the week's code text after RemoveVIKAR_KODE has run on it
            ' with that day's date.
            Nornetix_MTTKoder(0) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(0).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString)
            Nornetix_MTTKoder(1) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(1).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(1).Item("Dato").ToString)
            Nornetix_MTTKoder(2) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(2).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(2).Item("Dato").ToString)
            Nornetix_MTTKoder(3) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(3).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(3).Item("Dato").ToString)
            Nornetix_MTTKoder(4) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(4).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(4).Item("Dato").ToString)
            Nornetix_MTTKoder(5) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(5).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(5).Item("Dato").ToString)
            Nornetix_MTTKoder(6) = RemoveVIKAR_KODE(dsPlanen.Tables("Ugeplan").Rows(6).Item("Koder_I_Nornetix").ToString, dsPlanen.Tables("Ugeplan").Rows(6).Item("Dato").ToString)

        Else
            ' An empty week leaves no codes for any day.
            Nornetix_MTTKoder(0) = ""
            Nornetix_MTTKoder(1) = ""
            Nornetix_MTTKoder(2) = ""
            Nornetix_MTTKoder(3) = ""
            Nornetix_MTTKoder(4) = ""
            Nornetix_MTTKoder(5) = ""
            Nornetix_MTTKoder(6) = ""
        End If


        If ViewMode = "Enkelt_Data" Then
            dgvData.MultiSelect = False ' Denne er true,, men sat til false for at kunne slette en enkelt
            Udfyld_rows(Datestart.Value)
        End If

        Antal = dsPlanen.Tables("Ugeplan").Rows.Count


        ' Everything after this point runs only for weeks starting within the last five years. For
        ' an older week the grid stays as it was cleared above.
        If Datestart.Value >= Date.Now.AddYears(-5) Then

            '' Ikke tilgang til denne uge 
            If FindUsersSuperPermitDateTo(Logon_user.Super, plannr) < Datestart.Value Then
                ' A user whose permission end date falls before the week's Monday is told so, the
                ' week is released through BrugerAfUgenfjern, and loading stops.
                MsgBox("Du har ikke rettighed til denne uge!")
                DataGridView1.ReadOnly = False
                BrugerAfUgenfjern()
                Exit Sub

                '' Computerens dato passer ikke med serverens
            ElseIf ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString AndAlso ParameterGrouddata.ServerDate <> Date.Now.AddDays(1).ToShortDateString AndAlso ParameterGrouddata.ServerDate <> Date.Now.AddDays(2).ToShortDateString AndAlso ParameterGrouddata.ServerDate <> Date.Now.AddDays(-1).ToShortDateString AndAlso ParameterGrouddata.ServerDate <> Date.Now.AddDays(-2).ToShortDateString Then

                ' The stored server date is accepted if it lies within two days either side of the
                ' local date. Otherwise it is fetched again, and the local date must then match it
                ' exactly, or the week is released and loading stops.
                HentServerDato()

                If ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString Then

                    MsgBox("Computer dato er ikke korrekt")
                    DataGridView1.ReadOnly = False
                    BrugerAfUgenfjern()
                    Exit Sub

                End If

            End If


            ' No rows means the week was never created. The user is offered to create its seven
            ' days.
            If Antal = 0 Then

                ''If ugen ikke oprettet
                Dim struc As MsgBoxResult = MsgBox("Ugen er ikke oprettet. Vil du oprette den nu?", MsgBoxStyle.OkCancel, "Info!!")

                If struc = vbOK Then

                    x = 0
                    Do While x < 7
                        ' IF NOT EXISTS makes each insert a no-op when the day already exists, so
                        ' the seven days are only added where missing.
                        SQL_command("IF NOT EXISTS (SELECT * FROM Ugeplan " &
                        "       WHERE" & " Dato = " & datotodate(Datestart.Value.Date.AddDays(x)) &
                        "   AND Lnogle = '" & ParameterGrouddata.Lokalnogle & "' " &
                        " AND Aplan = " & plannr &
                        ") " &
                           "INSERT INTO Ugeplan " &
                        "(Dato,Lnogle,Aplan,Log_Function,log,CheckIn)" &
                         " VALUES(" & datotodate(Datestart.Value.Date.AddDays(x)) & "," & "'" & ParameterGrouddata.Lokalnogle & "'" & "," & plannr & ",'','','') ", "", Nothing, True, "")

                        ' A matching empty row is added to the in-memory table for each day, with
                        ' Bruger_Logtid 0.
                        Dim row As DataRow = dsPlanen.Tables("Ugeplan").NewRow
                        row("Dato") = datotodate(Datestart.Value.Date.AddDays(x))
                        row("Lnogle") = ParameterGrouddata.Lokalnogle
                        row("Aplan") = plannr
                        row("Bruger") = ""
                        row("Bruger_navn") = ""
                        row("Log") = ""
                        row("Log_Function") = ""
                        row("CheckIn") = ""
                        row("Bruger_Logtid") = 0
                        dsPlanen.Tables("Ugeplan").Rows.Add(row)
                        x = x + 1

                    Loop


                    ' Creating plans a year ahead is offered only on forms whose Name lacks
                    ' "NyPlan", and only while the current time lies between this Monday at 00:00
                    ' and Sunday at 00:00.
                    If InStr(Me.Name, "NyPlan", CompareMethod.Binary) = 0 Then
                        If Datestart.Value.Date.AddDays(0) <= Date.Now Then
                            If Datestart.Value.Date.AddDays(6) >= Date.Now Then
                                MsgBox("Opretter planer frem i tiden - ca 3 min.")
                                OpenUgeplan1Year()
                            End If
                        End If
                    End If

                    ' The grid is not filled in this call, because filling happens only in the
                    ' Else branch below. Clicking OK is what follows a creation.
                    OK.PerformClick()

                End If

                ' Cancelling leaves an empty week. Distributing, the all-rooms option and
                ' searching are switched off before leaving.
                If struc <> vbOK Then
                    Fordelknap.Enabled = False
                    Cballe.Enabled = False
                    Sog.Enabled = False
                    Exit Sub
                End If

            Else ' if antal = 0

                ' The approval text comes from Monday's row. Any text turns the box green, and an
                ' empty value turns it red.
                TextBox4.Text = dsPlanen.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString
                ToolTip1.SetToolTip(TextBox4, dsPlanen.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString)

                If dsPlanen.Tables("Ugeplan").Rows(0).Item("Godkendt").ToString <> "" Then
                    TextBox4.BackColor = Color.Green
                Else
                    TextBox4.BackColor = Color.Red
                End If


                Dim d3, datosidst As DateTime
                Dim datos As String

                i = 0
                d3 = Nothing
                datosidst = Nothing
                datos = ""

                ' For each day this stores who changed it, today's check-in codes and the accepted
                ' rest time. It also keeps the latest change time in the week together with who
                ' made it.
                While i < 7

                    Hvem_Andret_Denne_Dag(i) = dsPlanen.Tables("Ugeplan").Rows(i).Item("andret").ToString
                    If dsPlanen.Tables("Ugeplan").Rows(i).Item("Dato").ToString = datotodate(Date.Now) Then
                        CheckInCodes = dsPlanen.Tables("Ugeplan").Rows(i).Item("CheckIn").ToString
                    End If


                    Rest_tid_accepteret(i) = dsPlanen.Tables("Ugeplan").Rows(i).Item("Rest_tid_accepteret").ToString

                    If dsPlanen.Tables("Ugeplan").Rows(i).Item("andret").ToString > "" Then
                        ' The "andret" text is converted implicitly to a DateTime. datosidst
                        ' starts as the DateTime minimum, so any parsed time replaces it. With no
                        ' change recorded all week it stays at the minimum, and the title shows
                        ' that value.
                        d3 = dsPlanen.Tables("Ugeplan").Rows(i).Item("andret").ToString
                        If d3 > datosidst Then
                            datosidst = d3
                            datos = dsPlanen.Tables("Ugeplan").Rows(i).Item("andret_af").ToString
                        End If
                    End If

                    i = i + 1
                End While

                Dim dato As String = ""

                If datosidst.ToShortDateString = Date.Now.ToShortDateString Then
                    dato = "I dag"
                Else
                    dato = datosidst.ToShortDateString
                End If

                Me.Text = "Plan " & Plannavn & " - Sidst redigeret: " & dato & " kl: " & datosidst.ToShortTimeString & " af " & datos
                ' Each day header's tooltip shows "<changed> - <changed by>" for that day.
                DataGridView1.Columns("Mandag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(0).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(0).Item("andret_af").ToString
                DataGridView1.Columns("Tirsdag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(1).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(1).Item("andret_af").ToString
                DataGridView1.Columns("Onsdag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(2).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(2).Item("andret_af").ToString
                DataGridView1.Columns("Torsdag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(3).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(3).Item("andret_af").ToString
                DataGridView1.Columns("Fredag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(4).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(4).Item("andret_af").ToString
                DataGridView1.Columns("Lørdag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(5).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(5).Item("andret_af").ToString
                DataGridView1.Columns("Søndag").HeaderCell.ToolTipText = dsPlanen.Tables("Ugeplan").Rows(6).Item("andret").ToString & " - " & dsPlanen.Tables("Ugeplan").Rows(6).Item("andret_af").ToString

                ' Both the display column and the raw column of every day carry the day's date in
                ' their header Tag. Later code reads Columns(1) and Columns(13) as the week's
                ' Monday and Sunday, and Columns(day * 2 + 1) for a single day's date.
                DataGridView1.Columns("Mandag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString
                DataGridView1.Columns("Tirsdag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(1).Item("Dato").ToString
                DataGridView1.Columns("Onsdag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(2).Item("Dato").ToString
                DataGridView1.Columns("Torsdag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(3).Item("Dato").ToString
                DataGridView1.Columns("Fredag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(4).Item("Dato").ToString
                DataGridView1.Columns("Lørdag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(5).Item("Dato").ToString
                DataGridView1.Columns("Søndag").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(6).Item("Dato").ToString

                DataGridView1.Columns("Mandag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString
                DataGridView1.Columns("Tirsdag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(1).Item("Dato").ToString
                DataGridView1.Columns("Onsdag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(2).Item("Dato").ToString
                DataGridView1.Columns("Torsdag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(3).Item("Dato").ToString
                DataGridView1.Columns("Fredag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(4).Item("Dato").ToString
                DataGridView1.Columns("Lørdag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(5).Item("Dato").ToString
                DataGridView1.Columns("Søndag1").HeaderCell.Tag = dsPlanen.Tables("Ugeplan").Rows(6).Item("Dato").ToString

                ' The counter grid is rebuilt with one column per day, named by the date text and
                ' captioned with the day name. This naming lets the value pairs below find their
                ' column by date.
                DataGridView3.Columns.Clear()
                DataGridView3.Rows.Clear()

                DataGridView3.Columns.Add(DataGridView1.Columns("Mandag").HeaderCell.Tag, "Mandag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Tirsdag").HeaderCell.Tag, "Tirsdag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Onsdag").HeaderCell.Tag, "Onsdag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Torsdag").HeaderCell.Tag, "Torsdag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Fredag").HeaderCell.Tag, "Fredag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Lørdag").HeaderCell.Tag, "Lørdag")
                DataGridView3.Columns.Add(DataGridView1.Columns("Søndag").HeaderCell.Tag, "Søndag")

                Dim ds5 As New DataSet()
                If PlanOversigtCountds3.Tables("Count").Rows.Count > 0 Then
                    ' AND binds tighter than OR here, so the query reads the counter differences
                    ' for both the Monday's year and the Sunday's year. A week spanning New Year
                    ' therefore gets both years.
                    Sql1 = "Select * from PlanOversigtCountDiff where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " and Year = " & DataGridView1.Columns(1).HeaderCell.Tag.ToString.Substring(0, 4) & " or Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & plannr & " and Year = " & DataGridView1.Columns(13).HeaderCell.Tag.ToString.Substring(0, 4)
                    ds5 = connect_db.SQL_con(Sql1, "Count", "Plan_new_Oversigt Plan_new_Oversigt_Load_first", Nothing, False, True, "", "")

                End If

                For indPC = 0 To PlanOversigtCountds3.Tables("Count").Rows.Count - 1
                    ' A counter gets a row when its DateFrom to DateTo range overlaps the week.
                    ' The dates are compared as text. The row's Tag keeps the counter's DataRow.
                    If PlanOversigtCountds3.Tables("Count").Rows(indPC)("DateFrom").ToString <= DataGridView1.Columns(13).HeaderCell.Tag AndAlso PlanOversigtCountds3.Tables("Count").Rows(indPC)("DateTo").ToString >= DataGridView1.Columns(1).HeaderCell.Tag Then

                        DataGridView3.Visible = True

                        DataGridView3.Rows.Add()

                        DataGridView3.Rows(DataGridView3.Rows.Count - 1).HeaderCell.Value = PlanOversigtCountds3.Tables("Count").Rows(indPC)("Name").ToString
                        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Tag = PlanOversigtCountds3.Tables("Count").Rows(indPC)


                        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Height = 16
                        ' GetValuesFromDiff yields ";"-separated "date:value" pairs. A pair whose
                        ' date lies inside the week writes its value into that date's column. An
                        ' empty result splits into a single "" whose date compares below Monday,
                        ' so nothing is written.
                        Dim ListOfCombinations() As String = GetValuesFromDiff(ds5, PlanOversigtCountds3.Tables("Count").Rows(indPC)("Id1").ToString).Trim(";").Split(";")

                        For indEnuj As Integer = 0 To ListOfCombinations.Count - 1
                            Dim SingleCombination() As String = ListOfCombinations(indEnuj).Split(":")
                            If SingleCombination(0) >= DataGridView1.Columns(1).HeaderCell.Tag AndAlso SingleCombination(0) <= DataGridView1.Columns(13).HeaderCell.Tag Then
                                For IndEnuj22 As Integer = 0 To DataGridView3.Columns.Count - 1
                                    If DataGridView3.Columns(IndEnuj22).Name = SingleCombination(0) Then
                                        DataGridView3.Rows(DataGridView3.Rows.Count - 1).Cells(IndEnuj22).Value = SingleCombination(1)
                                    End If
                                Next
                            End If

                        Next

                    End If

                Next

                If DataGridView3.Visible Then
                    DataGridView3.ClearSelection()
                End If


                ' Only shifts offered for sale with Antal above zero, in this plan and week, are
                ' read. They decide where "SALG" is added below.
                Sql1 = "SELECT * FROM Vagtersalgtilbyd where dato >= " & Ugedato & " and dato <= " & Ugedato2 & " and [Plan] = " & plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Antal > 0"

                Dim dssalg As New DataSet
                dssalg = connect_db.SQL_con(Sql1, "Salg", "udfyld hender vagter til salg", Nothing, False, True, "", "")


                ' paArb collects raw day texts and paArbid collects comma-delimited display
                ' tokens, both per day. They are filled only from functions that are not category
                ' "1".
                paArb(0) = ""
                paArb(1) = ""
                paArb(2) = ""
                paArb(3) = ""
                paArb(4) = ""
                paArb(5) = ""
                paArb(6) = ""
                paArbid(0) = ""
                paArbid(1) = ""
                paArbid(2) = ""
                paArbid(3) = ""
                paArbid(4) = ""
                paArbid(5) = ""
                paArbid(6) = ""


                Dim DagIndex As Integer = 0
                ' This array is indexed by the row number in dsUgeplanadmin's "Plan" table, the
                ' same x used by the main loop, and holds indexes 0 to 300. Column 0 is Nr, column
                ' 1 is Hent1, and column 2 receives the web service's text for that function.
                Dim UgeplanadminUgeplanadminfra2011_1_11(300, 2) As String
                Dim AllNrFunction As String = ""

                For i = 0 To dsUgeplanadmin.Tables("Plan").Rows.Count - 1


                    ' Only functions whose Hent1 is non-empty, not numeric, contains no "[" and is
                    ' active on the week's Monday are sent to the web service. They are joined
                    ' with Chr(253).
                    If dsUgeplanadmin.Tables("Plan").Rows(i).Item("Hent1").ToString <> "" AndAlso Not IsNumeric(dsUgeplanadmin.Tables("Plan").Rows(i).Item("Hent1").ToString) AndAlso InStr(dsUgeplanadmin.Tables("Plan").Rows(i).Item("Hent1").ToString, "[", CompareMethod.Binary) = 0 Then

                        If dsUgeplanadmin.Tables("Plan").Rows(i).Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) AndAlso dsUgeplanadmin.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then


                            UgeplanadminUgeplanadminfra2011_1_11(i, 0) = dsUgeplanadmin.Tables("Plan").Rows(i)("Nr")
                            UgeplanadminUgeplanadminfra2011_1_11(i, 1) = dsUgeplanadmin.Tables("Plan").Rows(i)("Hent1")
                            UgeplanadminUgeplanadminfra2011_1_11(i, 2) = ""

                            AllNrFunction += dsUgeplanadmin.Tables("Plan").Rows(i)("Hent1") & Chr(253)

                        End If

                    End If
                Next

                ''' LOADING NR ON ONLOAD BECAUSE OF PERFORMANCE

                If AllNrFunction <> "" Then
                    AllNrFunction = AllNrFunction.Trim(Chr(253))

                    ' A single web call fetches the week for all collected functions, with an
                    ' eight-second timeout. Setting ServicePointManager.SecurityProtocol changes
                    ' TLS 1.2 for the whole process. If the call fails, returnedString stays
                    ' Nothing, column 2 stays empty, and those functions later show empty days.
                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    Dim ServiceNr As New GetParameterFromWebservice.GetParameterSoapClient()
                    ServiceNr.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 8)
                    Dim auth As New GetParameterFromWebservice.AuthenticationHeader
                    auth.UserName = ParameterGrouddata.WsAuthUsername
                    auth.Password = ParameterGrouddata.WsAuthPassword
                    Dim returnedString As String()
                    Try
                        returnedString = ServiceNr.GetFunctionForAWeekV3(auth, ParameterGrouddata.Lokalnogle, AllNrFunction, datotodate(Datestart.Value.Date), "Planer").Split(Chr(253))
                    Catch ex As Exception

                    End Try


                    ' Each returned entry starts with a key before its first ";". It is stored,
                    ' minus "key;", in the first row whose Hent1 contains that key as a substring.
                    If Not returnedString Is Nothing Then

                        For indWV = 0 To returnedString.Length - 1
                            Dim EntryParts As String() = returnedString(indWV).Split(";")

                            For indEnsd = 0 To dsUgeplanadmin.Tables("Plan").Rows.Count - 1

                                If InStr(UgeplanadminUgeplanadminfra2011_1_11(indEnsd, 1), EntryParts(0), CompareMethod.Binary) > 0 Then
                                    UgeplanadminUgeplanadminfra2011_1_11(indEnsd, 2) = returnedString(indWV).Replace(EntryParts(0) & ";", "")
                                    Exit For
                                End If

                            Next

                        Next

                    End If

                End If

                ' Layout and row auto-sizing are off while rows are added one by one. Both are
                ' restored after the loop.
                DataGridView1.SuspendLayout()
                DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                Dim dsAllPlanAdminlookup As New Dictionary(Of String, List(Of DataRow))

                ' Every admin row of every plan is grouped under "Aplan|Nr". Empty start and end
                ' dates become far-apart defaults in the DataSet rows themselves, so later text
                ' comparisons treat them as open-ended.
                For Each dataRow1 As DataRow In dsAllPlanAdmin.Tables("Ugeplanadmin").Rows

                    If dataRow1.Item("Funktions_Start").ToString = "" Then
                        dataRow1.Item("Funktions_Start") = "20000101"
                    End If
                    If dataRow1.Item("Funktions_Slut").ToString = "" Then
                        dataRow1.Item("Funktions_Slut") = "30000101"
                    End If


                    Dim Key As String = dataRow1.Item("Aplan").ToString & "|" & dataRow1.Item("Nr").ToString

                    If Not dsAllPlanAdminlookup.ContainsKey(Key) Then
                        dsAllPlanAdminlookup(Key) = New List(Of DataRow)
                    End If
                    dsAllPlanAdminlookup(Key).Add(dataRow1)

                Next

                Dim StartMandag, StartTirsdag, StartOnsdag, StartTorsdag, StartFredg, StartLordag, StartSondag As Integer
                Dim Indexvx As Integer = 0

                ' Each active function in this plan can add two grid rows. Its own row is added
                ' when Hent_Fra_Anden_Plan is not "True", and an imported "* " row when Hent is
                ' non-empty.
                While x < dsUgeplanadmin.Tables("Plan").Rows.Count

                    Dim paBem As String = ""
                    Dim paBemMax As String = ""


                    Dim r1row As DataRow = dsUgeplanadmin.Tables("Plan").Rows(x)

                    ' Empty function dates are widened the same way, so the "active on Monday"
                    ' test below always has something to compare.
                    If r1row("Funktions_Start").ToString = "" Then
                        r1row("Funktions_Start") = "20000101"
                    End If
                    If r1row("Funktions_Slut").ToString = "" Then
                        r1row("Funktions_Slut") = "30000101"
                    End If

                    '' Hvis funktion hentes 
                    If r1row.Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) AndAlso r1row.Item("Funktions_Slut").ToString >=
                        datotodate(Datestart.Value.ToShortDateString) Then


                        If r1row.Item("Hent_Fra_Anden_Plan").ToString <> "True" Then

                            ' The staffing text has the form "-m-t-o-t-f-l-s-". InStr from
                            ' position 2 finds the next dash, and the digits between are added to
                            ' that day's total. For "-2-3-1-1-1-0-0-", a2 is 3, so Substring(1, 1)
                            ' gives "2" for Monday, and the rest becomes "-3-1-1-1-0-0-" for
                            ' Tuesday.
                            If r1row.Item("DagBemanding") > 0 Then

                                Dim beregn_dag2 As String

                                ' This is a week-parity test: Int(W) / 2 equals Int(W / 2) only
                                ' for even W. Week 12 gives 6 and 6, so Bemanding1 is used. Week
                                ' 13 gives 6.5 and 6, so Bemanding2 is used.
                                If Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                                    beregn_dag2 = dsUgeplanadmin.Tables("Plan").Rows(0).Item("Bemanding1").ToString
                                Else
                                    beregn_dag2 = dsUgeplanadmin.Tables("Plan").Rows(0).Item("Bemanding2").ToString
                                End If


                                Dim a2 As Integer = InStr(2, beregn_dag2, "-")
                                StartMandag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartTirsdag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartOnsdag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartTorsdag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartFredg += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartLordag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                                a2 = InStr(2, beregn_dag2, "-")
                                StartSondag += beregn_dag2.Substring(1, a2 - 2)
                                beregn_dag2 = beregn_dag2.Substring(a2 - 1, beregn_dag2.Length - a2 + 1)

                            End If

                            Dim start_interval = r1row.Item("Start_interval").ToString
                            Dim slut_interval = r1row.Item("Slut_interval").ToString
                            Dim modetid2 = r1row.Item("Modetid_avanceret").ToString

                            Dim DataGridview1Date As DateTime = datetodato(dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

                            Dim ImportNr = r1row.Item("Nr").ToString

                            ' An empty InsertTime becomes 0 in the row before it is passed on.
                            If r1row.Item("InsertTime").ToString = "" Then r1row.Item("InsertTime") = 0

                            ''' RETTELSER

                            For IntTemp As Integer = 0 To 6
                                ' Null characters are removed from all seven stored cells of this
                                ' function before they are processed.
                                dsPlanen.Tables("Ugeplan").Rows(IntTemp)("r" & ImportNr) = dsPlanen.Tables("Ugeplan").Rows(IntTemp)("r" & ImportNr).ToString.Replace(vbNullChar, "")
                            Next

                            ' nr2onload rewrites each day's stored cell using the function's
                            ' insert time, meeting times and intervals. The result goes back into
                            ' the week table. The raw text kept for the grid has CR and Chr(255)
                            ' removed.
                            dsPlanen.Tables("Ugeplan").Rows(0)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(0)("r" & ImportNr).ToString, 0, r1row.Item("InsertTime").ToString, DataGridview1Date, modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            mand = dsPlanen.Tables("Ugeplan").Rows(0)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(1)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(1)("r" & ImportNr).ToString, 1, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(1), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            tirs = dsPlanen.Tables("Ugeplan").Rows(1)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(2)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(2)("r" & ImportNr).ToString, 2, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(2), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            onsd = dsPlanen.Tables("Ugeplan").Rows(2)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(3)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(3)("r" & ImportNr).ToString, 3, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(3), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            torsd = dsPlanen.Tables("Ugeplan").Rows(3)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(4)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(4)("r" & ImportNr).ToString, 4, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(4), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            fred = dsPlanen.Tables("Ugeplan").Rows(4)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(5)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(5)("r" & ImportNr).ToString, 5, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(5), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            lord = dsPlanen.Tables("Ugeplan").Rows(5)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")
                            dsPlanen.Tables("Ugeplan").Rows(6)("r" & ImportNr) = nr2onload(dsPlanen.Tables("Ugeplan").Rows(6)("r" & ImportNr).ToString, 6, r1row.Item("InsertTime").ToString, DataGridview1Date.AddDays(6), modetid2, start_interval, slut_interval, r1row.Item("Fremmode_kategori").ToString)
                            sond = dsPlanen.Tables("Ugeplan").Rows(6)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "")

                            Dim Fremmode_kategori As String = r1row.Item("Fremmode_kategori").ToString


                            ' nr2bruger builds the display text from the same processed cell,
                            ' after line feeds have been normalised to CRLF.
                            mandag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(0)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 0, Fremmode_kategori, False)
                            tirsdag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(1)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 1, Fremmode_kategori, False)
                            onsdag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(2)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 2, Fremmode_kategori, False)
                            torsdag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(3)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 3, Fremmode_kategori, False)
                            fredag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(4)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 4, Fremmode_kategori, False)
                            lordag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(5)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf).Replace(vbCr & Chr(255), ""), 5, Fremmode_kategori, False)
                            sondag = nr2bruger(dsPlanen.Tables("Ugeplan").Rows(6)("r" & ImportNr).ToString.Replace(vbCr, "").Replace(Chr(255), "").Replace(vbLf, vbCrLf), 6, Fremmode_kategori, False)


                            ' Category "2" cells are ordered with SortI_Fravaer. Every other
                            ' category is ordered by time, but only when SortCellByTime is on.
                            If Fremmode_kategori = "2" Then

                                mandag = SorterCelle(mandag, SortI_Fravaer, "")
                                tirsdag = SorterCelle(tirsdag, SortI_Fravaer, "")
                                onsdag = SorterCelle(onsdag, SortI_Fravaer, "")
                                torsdag = SorterCelle(torsdag, SortI_Fravaer, "")
                                fredag = SorterCelle(fredag, SortI_Fravaer, "")
                                lordag = SorterCelle(lordag, SortI_Fravaer, "")
                                sondag = SorterCelle(sondag, SortI_Fravaer, "")

                            End If


                            If Fremmode_kategori <> "2" AndAlso SortCellByTime = True Then

                                mandag = SorterCelle(mandag, "Tid", "")
                                tirsdag = SorterCelle(tirsdag, "Tid", "")
                                onsdag = SorterCelle(onsdag, "Tid", "")
                                torsdag = SorterCelle(torsdag, "Tid", "")
                                fredag = SorterCelle(fredag, "Tid", "")
                                lordag = SorterCelle(lordag, "Tid", "")
                                sondag = SorterCelle(sondag, "Tid", "")

                            End If


                            If VikarModul = False Then
                                ' A sale row adds a "SALG" line when its Rum equals this
                                ' function's Nr and its date matches the day. The line goes to
                                ' both the display and raw text. Checking the raw text first means
                                ' each day gets at most one "SALG", however many sale rows match.
                                While Indexvx < dssalg.Tables("Salg").Rows.Count

                                    Dim rowsalg As DataRow = dssalg.Tables("Salg").Rows(Indexvx)
                                    Dim RumID = rowsalg.Item("Rum").ToString
                                    Dim RumHoved = ImportNr


                                    If InStr(mand, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If mandag <> "" Then
                                            mandag = mandag & vbCrLf
                                            mand = mand & vbCrLf
                                        End If
                                        mandag = mandag & "SALG"
                                        mand = mand & "SALG"

                                    End If

                                    If InStr(tirs, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(1).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If tirsdag <> "" Then
                                            tirsdag = tirsdag & vbCrLf
                                            tirs = tirs & vbCrLf
                                        End If
                                        tirsdag = tirsdag & "SALG"
                                        tirs = tirs & "SALG"

                                    End If


                                    If InStr(onsd, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(2).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If onsdag <> "" Then
                                            onsdag = onsdag & vbCrLf
                                            onsd = onsd & vbCrLf
                                        End If
                                        onsdag = onsdag & "SALG"
                                        onsd = onsd & "SALG"

                                    End If

                                    If InStr(torsd, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(3).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If torsdag <> "" Then
                                            torsdag = torsdag & vbCrLf
                                            torsd = torsd & vbCrLf
                                        End If
                                        torsdag = torsdag & "SALG"
                                        torsd = torsd & "SALG"

                                    End If

                                    If InStr(fred, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(4).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If fredag <> "" Then
                                            fredag = fredag & vbCrLf
                                            fred = fred & vbCrLf
                                        End If
                                        fredag = fredag & "SALG"
                                        fred = fred & "SALG"

                                    End If

                                    If InStr(lord, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(5).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If lordag <> "" Then
                                            lordag = lordag & vbCrLf
                                            lord = lord & vbCrLf
                                        End If
                                        lordag = lordag & "SALG"
                                        lord = lord & "SALG"

                                    End If

                                    If InStr(sond, "SALG", CompareMethod.Binary) = 0 AndAlso dsPlanen.Tables("Ugeplan").Rows(6).Item("Dato") = rowsalg.Item("Dato") AndAlso RumHoved = RumID Then

                                        If sondag <> "" Then
                                            sondag = sondag & vbCrLf
                                            sond = sond & vbCrLf
                                        End If
                                        sondag = sondag & "SALG"
                                        sond = sond & "SALG"
                                    End If


                                    Indexvx = Indexvx + 1
                                End While

                                ' The sale index goes back to 0 so the next function scans all
                                ' sale rows again.
                                Indexvx = 0
                            End If

                            ' Functions flagged with Brug_Paa_Arbejdsplan "1" add their raw day
                            ' texts to the per-day Vikar lists.
                            If r1row.Item("Brug_Paa_Arbejdsplan").ToString = "1" Then
                                Vikar(0) = Vikar(0) & "," & mand
                                Vikar(1) = Vikar(1) & "," & tirs
                                Vikar(2) = Vikar(2) & "," & onsd
                                Vikar(3) = Vikar(3) & "," & torsd
                                Vikar(4) = Vikar(4) & "," & fred
                                Vikar(5) = Vikar(5) & "," & lord
                                Vikar(6) = Vikar(6) & "," & sond
                            End If

                            '''' FJERN ADMIN

                            Dim EjFjern As String = r1row.Item("EjFjern").ToString


                            ' EjFjernDay gives one flag per day. Any day whose flag is not "1"
                            ' adds this function's raw text to paArb and its display tokens to
                            ' paArbid. Category "1" functions add nothing.
                            If Fremmode_kategori <> "1" Then

                                Dim Fjern_Admin_Denne_Dag(6) As String
                                DagIndex = 0
                                While DagIndex <= 6
                                    Fjern_Admin_Denne_Dag(DagIndex) = EjFjernDay(EjFjern, DagIndex)

                                    DagIndex = DagIndex + 1

                                End While

                                If Fjern_Admin_Denne_Dag(0) <> "1" Then
                                    paArb(0) = paArb(0) & "," & mand
                                End If

                                If Fjern_Admin_Denne_Dag(1) <> "1" Then
                                    paArb(1) = paArb(1) & "," & tirs
                                End If

                                If Fjern_Admin_Denne_Dag(2) <> "1" Then
                                    paArb(2) = paArb(2) & "," & onsd
                                End If

                                If Fjern_Admin_Denne_Dag(3) <> "1" Then
                                    paArb(3) = paArb(3) & "," & torsd
                                End If

                                If Fjern_Admin_Denne_Dag(4) <> "1" Then
                                    paArb(4) = paArb(4) & "," & fred
                                End If

                                If Fjern_Admin_Denne_Dag(5) <> "1" Then
                                    paArb(5) = paArb(5) & "," & lord
                                End If
                                If Fjern_Admin_Denne_Dag(6) <> "1" Then
                                    paArb(6) = paArb(6) & "," & sond
                                End If


                                If Fjern_Admin_Denne_Dag(0) <> "1" Then
                                    ' Line breaks and spaces become commas, so each word is its
                                    ' own comma-delimited token. For example, "X 08-16" followed
                                    ' by a line break and "Y" becomes ",X,08-16,Y,".
                                    paArbid(0) = paArbid(0) & "," & mandag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(1) <> "1" Then
                                    paArbid(1) = paArbid(1) & "," & tirsdag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(2) <> "1" Then
                                    paArbid(2) = paArbid(2) & "," & onsdag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(3) <> "1" Then
                                    paArbid(3) = paArbid(3) & "," & torsdag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(4) <> "1" Then
                                    paArbid(4) = paArbid(4) & "," & fredag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(5) <> "1" Then
                                    paArbid(5) = paArbid(5) & "," & lordag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                                If Fjern_Admin_Denne_Dag(6) <> "1" Then
                                    paArbid(6) = paArbid(6) & "," & sondag.Replace(vbCrLf, ",").Replace(" ", ",") & ","
                                End If
                            End If

                            Dim klstr As String = ""

                            ' A non-empty kl is appended to the function name as "kl: <kl>".
                            If r1row.Item("kl").ToString.Trim <> "" Then

                                klstr = "kl: " & r1row.Item("kl").ToString
                            End If

                            Dim beregn_dag As String = ""

                            ' Staffing bounds drop their outer dashes: "-2-3-1-1-1-0-0-" becomes
                            ' "2-3-1-1-1-0-0". An empty maximum falls back to the minimum for the
                            ' same week.
                            If Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then
                                paBem = r1row.Item("Bemanding1").ToString.Substring(1, r1row.Item("Bemanding1").ToString.Length - 2)
                                If r1row.Item("Bemanding1max").ToString = "" Then r1row.Item("Bemanding1max") = r1row.Item("Bemanding1").ToString
                                paBemMax = r1row.Item("Bemanding1max").ToString.Substring(1, r1row.Item("Bemanding1max").ToString.Length - 2)


                                ' A two-week Modetid_avanceret is read as two blocks, characters 0
                                ' to 68 for even weeks and 70 to 138 for odd weeks. A shorter
                                ' value is replaced by seven copies of Start, Chr(254), Slut,
                                ' joined by Chr(255).
                                If r1row.Item("Modetid_avanceret").ToString.Length > 70 Then
                                    beregn_dag = r1row.Item("Modetid_avanceret").ToString.Substring(0, 69)
                                Else

                                    beregn_dag = r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut")

                                End If
                            Else
                                paBem = r1row.Item("Bemanding2").ToString.Substring(1, r1row.Item("Bemanding2").ToString.Length - 2)
                                If r1row.Item("Bemanding2max").ToString = "" Then r1row.Item("Bemanding2max") = r1row.Item("Bemanding2").ToString
                                paBemMax = r1row.Item("Bemanding2max").ToString.Substring(1, r1row.Item("Bemanding2max").ToString.Length - 2)

                                If r1row.Item("Modetid_avanceret").ToString.Length > 70 Then
                                    beregn_dag = r1row.Item("Modetid_avanceret").ToString.Substring(70, 69)
                                Else

                                    beregn_dag = r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut") & Chr(255) & r1row.Item("Start") & Chr(254) & r1row.Item("Slut")

                                End If

                            End If


                            If Fremmode_kategori <> "-1" Then

                                '''RYD OP
                                Dim ClearTwo As String = vbCrLf
                                ' The single pass replaces each non-overlapping pair of CRLFs with
                                ' one CRLF. Three breaks in a row therefore become two. Display
                                ' texts are also trimmed of surrounding whitespace.
                                Dim ClearThree As String = vbCrLf & vbCrLf


                                mandag = mandag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                mand = mand.Replace(ClearThree, ClearTwo)


                                tirsdag = tirsdag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                tirs = tirs.Replace(ClearThree, ClearTwo)

                                onsdag = onsdag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                onsd = onsd.Replace(ClearThree, ClearTwo)

                                torsdag = torsdag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                torsd = torsd.Replace(ClearThree, ClearTwo)
                                fredag = fredag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                fred = fred.Replace(ClearThree, ClearTwo)
                                lordag = lordag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                lord = lord.Replace(ClearThree, ClearTwo)
                                sondag = sondag.Replace(ClearThree, ClearTwo).Trim.Trim(vbCr).Trim(vbLf)
                                sond = sond.Replace(ClearThree, ClearTwo)

                            End If


                            Dim Konf As String = r1row.Item("Kontrol").ToString

                            ' When Kontrol_New is on, the control setting is taken from
                            ' Kontrol_New_OK_TOBE instead of Kontrol.
                            If Kontrol_New = True Then Konf = r1row.Item("Kontrol_New_OK_TOBE").ToString

                            If r1row.Item("InsertTime").ToString = "" Then r1row.Item("InsertTime") = "0"

                            ' Column 0 is the name. Monday to Sunday then follow as pairs: the odd
                            ' columns 1 to 13 show display text, and the even columns 2 to 14 hold
                            ' the matching raw text.
                            DataGridView1.Rows.Add(r1row.Item("Navn").ToString & " " & klstr, mandag, mand, tirsdag, tirs,
                                    onsdag, onsd, torsdag, torsd, fredag, fred, lordag, lord, sondag, sond)


                            ' The new row's index is also its DGV1ST index, so every setting
                            ' written below belongs to this row.
                            Dim NyRow As Integer = DataGridView1.Rows.Count - 1

                            Dim SharedPlans As New List(Of String)

                            Dim AllNrSharedToPlan As String = plannr.ToString & "|" & ImportNr
                            Dim SingleDataRow As List(Of DataRow) = Nothing
                            dsAllPlanAdminlookup.TryGetValue(AllNrSharedToPlan, SingleDataRow)

                            If SingleDataRow IsNot Nothing Then

                                For Each SharedRows As DataRow In SingleDataRow

                                    If SharedRows.Item("Aplan").ToString <> plannr.ToString AndAlso SharedRows.Item("Hent").ToString = plannr.ToString AndAlso SharedRows.Item("Hent1").ToString = ImportNr Then

                                        If SharedRows.Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString) AndAlso SharedRows.Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString) Then
                                            SharedPlans.Add(Id2Plan(SharedRows.Item("Aplan").ToString))
                                        End If

                                    End If

                                Next
                            End If

                            ' SharedPlanToOtherLicens holds entries separated by "¤", each with
                            ' "#"-separated fields. An entry whose third field equals this
                            ' function's Nr adds "afd: <first> / <second>" to the shared list.
                            Dim SharedPlanToOtherLicens_Arr As String() = SharedPlanToOtherLicens.Split("¤")

                            For indkkk As Integer = 0 To SharedPlanToOtherLicens_Arr.Length - 1

                                Dim Splitted = SharedPlanToOtherLicens_Arr(indkkk).Split("#")
                                If Splitted.Length > 1 AndAlso Splitted(2) = ImportNr Then

                                    SharedPlans.Add("afd: " & Splitted(0) & " / " & Splitted(1))
                                End If

                            Next


                            ' The array is sized to the exact count. With nothing shared it
                            ' becomes empty, and the "Delt til" tooltip below is skipped.
                            ReDim DGV1ST(NyRow).SharedToOtherplans(SharedPlans.Count - 1)
                            For indkk As Integer = 0 To SharedPlans.Count - 1

                                DGV1ST(NyRow).SharedToOtherplans(indkk) = SharedPlans(indkk)
                            Next

                            DGV1ST(NyRow).Rum = r1row.Item("Navn").ToString & " " & klstr

                            DGV1ST(NyRow).Nr = ImportNr
                            DGV1ST(NyRow).Kontrol = Konf
                            DGV1ST(NyRow).Print = r1row.Item("Print").ToString
                            DGV1ST(NyRow).EjFjern = EjFjern
                            DGV1ST(NyRow).Konf = r1row.Item("Konf").ToString
                            DGV1ST(NyRow).Konfstart = r1row.Item("kl").ToString
                            DGV1ST(NyRow).Konfslut = r1row.Item("klslut").ToString
                            DGV1ST(NyRow).Aben = paBem
                            ' Both weeks' staffing minimums are kept together, with outer dashes
                            ' removed, separated by "|".
                            DGV1ST(NyRow).Aben2weeks = r1row.Item("Bemanding1").ToString.Trim("-") & "|" & r1row.Item("Bemanding2").ToString.Trim("-")
                            DGV1ST(NyRow).AbenMax = paBemMax
                            DGV1ST(NyRow).AndreListe = r1row.Item("AndreListe").ToString
                            DGV1ST(NyRow).Bemanding = r1row.Item("Dagbemanding").ToString
                            DGV1ST(NyRow).BeregnBemanding = r1row.Item("Beregnbemanding").ToString
                            DGV1ST(NyRow).MinFarve = r1row.Item("MinFarve").ToString
                            DGV1ST(NyRow).MaxFarve = r1row.Item("MaxFarve").ToString
                            DGV1ST(NyRow).Fremmode_kategori = Fremmode_kategori
                            DGV1ST(NyRow).Foretrukne = r1row.Item("Foretrukne").ToString
                            DGV1ST(NyRow).Start_mode_tid = r1row.Item("Start").ToString
                            DGV1ST(NyRow).Slut_mode_tid = r1row.Item("Slut").ToString
                            DGV1ST(NyRow).Adskild = r1row.Item("Adskild").ToString
                            DGV1ST(NyRow).Start_range = start_interval
                            DGV1ST(NyRow).Slut_range = slut_interval

                            DGV1ST(NyRow).Rette_af_alle = r1row.Item("Alle_rette").ToString


                            DGV1ST(NyRow).AlsoInsertInFunction = r1row.Item("AlsoInsertInFunction").ToString
                            DGV1ST(NyRow).AutoInsertDates = r1row.Item("AutoInsertDates").ToString


                            DGV1ST(NyRow).Hent = ""
                            DGV1ST(NyRow).Hent1 = ""
                            ' An empty field reads as "" through ToString, and VB's "=" treats ""
                            ' and Nothing as equal for strings. Empty values therefore become
                            ' "All".
                            If DGV1ST(NyRow).AutoInsertDates = Nothing Then DGV1ST(NyRow).AutoInsertDates = "All"
                            ' Two separate calls fill the current and the original competence
                            ' fields with the same starting value. The category "-3" handling
                            ' below reads the original.
                            DGV1ST(NyRow).KompetenceForThisFunctionWeek = GetKompForThisWeek(ImportNr, r1row.Item("SpecialKompetencer").ToString, MonthCalendar1.SelectionStart.Date)
                            DGV1ST(NyRow).OrgKompetenceForThisFunctionWeek = GetKompForThisWeek(ImportNr, r1row.Item("SpecialKompetencer").ToString, MonthCalendar1.SelectionStart.Date)
                            DGV1ST(NyRow).FunktionList = r1row.Item("FunktionList").ToString
                            DGV1ST(NyRow).Tlf = r1row.Item("Tlf").ToString

                            DGV1ST(NyRow).Beskrivelse = r1row.Item("Beskrivelse").ToString
                            DGV1ST(NyRow).Beskrivelse_link = r1row.Item("Beskrivelse_link").ToString


                            DGV1ST(NyRow).Ugeplan_Beskrivelse = r1row.Item("Ugedag_Beskrivelse").ToString

                            ' A category "0" function with no stored meeting times gets fourteen
                            ' Start/Slut pairs, using the same þ and ÿ separators as Chr(254) and
                            ' Chr(255) above. This is written only into the DataSet row. This
                            ' call's Avanceret_modetider already used the seven-pair fallback.
                            If DGV1ST(NyRow).Fremmode_kategori = "0" AndAlso r1row.Item("Modetid_avanceret").ToString = "" Then
                                Dim StartMT As String = r1row.Item("Start").ToString
                                Dim SlutMT As String = r1row.Item("Slut").ToString

                                r1row.Item("Modetid_avanceret") = StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT & "ÿ" & StartMT & "þ" & SlutMT

                            End If

                            DGV1ST(NyRow).Avanceret_modetider = beregn_dag
                            DGV1ST(NyRow).InsertTime = r1row.Item("InsertTime").ToString

                            DGV1ST(NyRow).HideFunction = r1row.Item("HideFunction").ToString
                            DGV1ST(NyRow).Type = r1row.Item("Type").ToString
                            DGV1ST(NyRow).ForceAllDayInARow = r1row.Item("ForceAllDayInARow").ToString

                            DGV1ST(NyRow).AutoImportPerson = ""

                            DGV1ST(NyRow).KunPlanlagger = r1row.Item("KunPlanlagger").ToString

                            DGV1ST(NyRow).CountFromFunctions = r1row.Item("CountFromFunctions").ToString


                            ' An empty DoNotAutoFordel becomes "False". A LookBackDays value that
                            ' is not numeric becomes 0.
                            If r1row.Item("DoNotAutoFordel").ToString = "" Then r1row.Item("DoNotAutoFordel") = "False"
                            DGV1ST(NyRow).DoNotAutoFordel = r1row.Item("DoNotAutoFordel").ToString

                            If IsNumeric(r1row.Item("LookBackDays").ToString) Then
                                DGV1ST(NyRow).LookBackDays = r1row.Item("LookBackDays").ToString
                            Else
                                DGV1ST(NyRow).LookBackDays = 0
                            End If

                            ' When CountFromFunctions contains anything besides dashes, numeric
                            ' display cells are drawn light grey.
                            If DGV1ST(NyRow).CountFromFunctions IsNot Nothing AndAlso DGV1ST(NyRow).CountFromFunctions.ToString.Trim("-") <> "" Then

                                For colIndx As Integer = 1 To 13 Step 2
                                    If IsNumeric(DataGridView1.Rows(NyRow).Cells(colIndx).Value) Then
                                        DataGridView1.Rows(NyRow).Cells(colIndx).Style.ForeColor = Color.LightGray
                                    End If

                                Next
                            End If




                            ' Each row gets its own empty Koding table. Indexes 1 to 14 are set to
                            ' "", and index 0 stays Nothing.
                            Dim Arr(14, 2) As String
                            For indexK = 1 To 14
                                Arr(indexK, 0) = ""
                                Arr(indexK, 1) = ""
                                Arr(indexK, 2) = ""
                            Next

                            DGV1ST(NyRow).Koding = Arr

                            DGV1ST(NyRow).Visible = r1row.Item("HideFunction").ToString '' Misbrugt til at gemme hide function.

                            Dim NewFont = DataGridView1.DefaultCellStyle.Font

                            If r1row.Item("Bold").ToString = "True" Then
                                DataGridView1.Rows(NyRow).DefaultCellStyle.Font = New Font(NewFont.FontFamily, NewFont.Size, FontStyle.Bold)

                            Else
                                DataGridView1.Rows(NyRow).DefaultCellStyle.Font = New Font(NewFont.FontFamily, NewFont.Size, FontStyle.Regular)

                            End If

                            ' Each display cell becomes a combo box of the competences listed in
                            ' the function's FunktionList as "|K<Nr>|". It is preselected with the
                            ' day's competence when that value is in the list.
                            If Fremmode_kategori = "-3" Then 'Hvis der er tale om kompetencedata ( Kompetencer_alle )

                                Dim IndFindK3 As Integer = 1
                                While IndFindK3 <= 13

                                    ' .NET counts Sunday as 0. Subtracting 1 and mapping -1 to 6
                                    ' makes Monday 0 and Sunday 6, which matches the "-"-separated
                                    ' day blocks of the original competence text.
                                    Dim DayOfWeek = datetodato(DataGridView1.Columns(IndFindK3).HeaderCell.Tag, "").DayOfWeek - 1
                                    If DayOfWeek = -1 Then
                                        DayOfWeek = 6
                                    End If

                                    Dim OneKompetenceDay() As String = DGV1ST(NyRow).OrgKompetenceForThisFunctionWeek.Trim("-").Split("-")(DayOfWeek).Split("|")
                                    Dim FinderKompetenceDaykun As String = mand
                                    If IndFindK3 = 3 Then FinderKompetenceDaykun = tirs
                                    If IndFindK3 = 5 Then FinderKompetenceDaykun = onsd
                                    If IndFindK3 = 7 Then FinderKompetenceDaykun = torsd
                                    If IndFindK3 = 9 Then FinderKompetenceDaykun = fred
                                    If IndFindK3 = 11 Then FinderKompetenceDaykun = lord
                                    If IndFindK3 = 13 Then FinderKompetenceDaykun = sond

                                    ' An empty raw cell falls back to field 1 of the day's
                                    ' "|"-separated competence block.
                                    If FinderKompetenceDaykun = "" Then FinderKompetenceDaykun = OneKompetenceDay(1)

                                    Dim ColumnFound As Boolean = False
                                    Dim DictComboBox As New Dictionary(Of String, String)

                                    For indxx3 As Integer = 0 To ds3Kompetencer.Tables("Komp").Rows.Count - 1

                                        If InStr(r1row.Item("FunktionList").ToString, "|K" & ds3Kompetencer.Tables("Komp").Rows(indxx3).Item("Nr") & "|") > 0 Then

                                            If "K" & ds3Kompetencer.Tables("Komp").Rows(indxx3).Item("Nr") = FinderKompetenceDaykun Then
                                                ColumnFound = True
                                            End If

                                            DictComboBox.Add("K" & ds3Kompetencer.Tables("Komp").Rows(indxx3).Item("Nr").ToString, ds3Kompetencer.Tables("Komp").Rows(indxx3).Item("KompNavn").ToString)
                                        End If

                                    Next


                                    ' The row's Tag keeps Monday's competence dictionary, taken
                                    ' before any "Ingen" placeholder is added.
                                    If IndFindK3 = 1 Then
                                        DataGridView1.Rows(NyRow).Tag = DictComboBox
                                    End If

                                    ' An empty list gets the single entry "x"/"Ingen", so the
                                    ' combo box always has a data source with at least one item.
                                    If DictComboBox.Count = 0 Then
                                        DictComboBox.Add("x", "Ingen")
                                    End If


                                    DataGridView1.Rows(NyRow).Cells(IndFindK3) = New DataGridViewComboBoxCell()
                                    Dim ComboBox1 As DataGridViewComboBoxCell = New DataGridViewComboBoxCell()

                                    ComboBox1.DataSource = New BindingSource(DictComboBox, Nothing)

                                    ComboBox1.DisplayMember = "Value"
                                    ComboBox1.ValueMember = "Key"


                                    DataGridView1.Rows(NyRow).Cells(IndFindK3) = ComboBox1
                                    ' A value is assigned only when it is among the combo box's
                                    ' keys. Otherwise the cell is left with no value.
                                    If ColumnFound = True Then
                                        DataGridView1.Rows(NyRow).Cells(IndFindK3).Value = FinderKompetenceDaykun
                                    End If

                                    IndFindK3 = IndFindK3 + 2
                                End While

                            End If


                            If r1row.Item("Tlf").ToString <> "" Then

                                DataGridView1.Rows(NyRow).Cells(0).ToolTipText = "Tlf: " & r1row.Item("Tlf").ToString

                            End If

                            ' The name cell's tooltip gets one "Delt til" line per shared plan,
                            ' added after any phone line.
                            If DGV1ST(NyRow).SharedToOtherplans IsNot Nothing AndAlso DGV1ST(NyRow).SharedToOtherplans.Length > 0 AndAlso DGV1ST(NyRow).SharedToOtherplans(0) IsNot Nothing AndAlso DGV1ST(NyRow).SharedToOtherplans(0).ToString <> "" Then
                                If DataGridView1.Rows(NyRow).Cells(0).ToolTipText <> "" Then DataGridView1.Rows(NyRow).Cells(0).ToolTipText += vbCrLf
                                For indfxc As Integer = 0 To DGV1ST(NyRow).SharedToOtherplans.Length - 1
                                    If DataGridView1.Rows(NyRow).Cells(0).ToolTipText <> "" Then DataGridView1.Rows(NyRow).Cells(0).ToolTipText += vbCrLf
                                    DataGridView1.Rows(NyRow).Cells(0).ToolTipText += "Delt til " & DGV1ST(NyRow).SharedToOtherplans(indfxc).ToString
                                Next
                            End If


                            ' The name cell's colour is kept in its Tag as well as in its style.
                            ' An empty setting gives WhiteSmoke.
                            If r1row.Item("Farve_baggrund_funktion").ToString = "" Then
                                DataGridView1.Rows(NyRow).Cells(0).Style.BackColor = Color.WhiteSmoke
                                DataGridView1.Rows(NyRow).Cells(0).Tag = Color.WhiteSmoke
                            Else
                                DataGridView1.Rows(NyRow).Cells(0).Style.BackColor = ColorTranslator.FromHtml(r1row.Item("Farve_baggrund_funktion").ToString)
                                DataGridView1.Rows(NyRow).Cells(0).Tag = ColorTranslator.FromHtml(r1row.Item("Farve_baggrund_funktion").ToString)

                            End If

                        End If

                        ' A non-empty Hent adds an imported, read-only row. Hent "-1" takes the
                        ' web service result stored in column 2 of the array. Any other value
                        ' names the plan to read from.
                        If r1row.Item("Hent").ToString <> "" Then

                            Dim Mandag_tekst As String = ""
                            Dim Mandag_Modetid_avanceret As String = ""
                            Dim Mandag_tekstinsert As String = ""
                            Dim Mandag_15 As String = ""
                            Dim Mandag_16 As String = ""
                            Dim Mandag_tlf As String = ""
                            Dim firstname As String = ""
                            Dim FrommRum As String = ""
                            Dim oneweek(6) As String

                            '' HENT ANDEN FUNKTION !!!! 
                            If r1row.Item("Hent").ToString <> "-1" Then

                                ' The other plan's week is read again only when the query text
                                ' changes. Consecutive functions importing from the same plan and
                                ' week share one read.
                                If T <> "SELECT Top 7 * FROM Ugeplan where dato >= " & datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & r1row.Item("Hent") & " order by dato" Then
                                    T = "SELECT Top 7 * FROM Ugeplan where dato >= " & datotodate(Datestart.Value.Date.AddDays(0)) & " and dato <= " & datotodate(Datestart.Value.Date.AddDays(6)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & r1row.Item("Hent") & " order by dato"

                                    dsAndenPlan.Clear()
                                    dsAndenPlan = connect_db.SQL_con(T, "AndenPlan", "Plan_new andenplan", Nothing, False, True, "", "")

                                End If

                                ' Importing needs all seven days of the other plan. Otherwise
                                ' every display cell shows the dash placeholder and the raw texts
                                ' are empty.
                                If dsAndenPlan.Tables("AndenPlan").Rows.Count = 7 Then 'Hvis data eks. funk 1 3 uge plan hentes fra funk 2 ... ikke find 1 men 1 og 2 !!


                                    ' A Hent1 without "[" is a function number in the other plan,
                                    ' and its column is copied day by day. A Hent1 with "[" is
                                    ' instead searched for inside every active function cell of
                                    ' the other plan.
                                    If InStr(r1row.Item("Hent1").ToString, "[", CompareMethod.Binary) = 0 Then 'Ikke hente hele plannr. men kun hent1 her Nr Plan....

                                        ''Hvis der skal hentes en hel kolonne + bemanding
                                        For i9 As Integer = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1


                                            Dim r1rowrow As DataRow = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(i9)
                                            If r1rowrow.Item("Funktions_Start").ToString = "" Then
                                                r1rowrow.Item("Funktions_Start") = "20000101"
                                            End If
                                            If r1rowrow.Item("Funktions_Slut").ToString = "" Then
                                                r1rowrow.Item("Funktions_Slut") = "30000101"
                                            End If


                                            ' The source function's meeting times, insert time,
                                            ' intervals and phone number come from its own admin
                                            ' row in the other plan. The last matching row that is
                                            ' active on the week's Monday wins.
                                            If r1row.Item("Hent").ToString = r1rowrow.Item("Aplan") AndAlso r1row.Item("Hent1").ToString = r1rowrow.Item("Nr") Then


                                                If r1rowrow.Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString()) AndAlso r1rowrow.Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString()) Then

                                                    Mandag_Modetid_avanceret = r1rowrow.Item("Modetid_avanceret").ToString
                                                    Mandag_tekstinsert = r1rowrow.Item("InsertTime").ToString
                                                    Mandag_15 = r1rowrow.Item("Start_interval").ToString
                                                    Mandag_16 = r1rowrow.Item("Slut_interval").ToString
                                                    Mandag_tlf = r1rowrow.Item("Tlf").ToString

                                                End If

                                            End If

                                        Next
                                        Dim Brug_Joker2() As String

                                        Dim TempStrinGDb As String = ""

                                        For i9 As Integer = 0 To 6

                                            ' The seven day cells are concatenated, so
                                            ' GetAllId1_fromCell collects every Id1 used in the
                                            ' week in one call. That call drives the code lookup.
                                            TempStrinGDb += dsAndenPlan.Tables("AndenPlan").Rows(i9).Item("r" & r1row.Item("Hent1"))

                                        Next

                                        Brug_Joker2 = All_Users.GetAllId1_fromCell(TempStrinGDb)
                                        Dim AndenPlanUserCodeIds(6, 1) As String


                                        If ParameterGrouddata.UserCodeTableFromDate <= dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString Then AndenPlanUserCodeIds = GetUserCodeFromDB(7, Brug_Joker2, dsPlanen.Tables("Ugeplan").Rows(0).Item("Dato").ToString, False, False)


                                        For i9 As Integer = 0 To 6

                                            If ParameterGrouddata.UserCodeTableFromDate <= dsPlanen.Tables("Ugeplan").Rows(i9).Item("Dato").ToString Then
                                                dsAndenPlan.Tables("AndenPlan").Rows(i9)("Koder_I_Nornetix") = AndenPlanUserCodeIds(i9, 0)
                                            End If

                                        Next

                                        Dim HvilkenFunktion As String = r1row.Item("Hent1").ToString
                                        Dim HentPlan As String = r1row.Item("Hent").ToString
                                        Dim ImportVikar As String = r1row.Item("Import_vikar").ToString
                                        Dim ConvertImportCode = r1row.Item("ConvertImportCode").ToString

                                        For i9 As Integer = 0 To 6

                                            With dsAndenPlan.Tables("AndenPlan").Rows(i9)
                                                ' Each imported day cell is rewritten with the
                                                ' source function's settings. The display text is
                                                ' then built from the result, while the raw text is
                                                ' kept as stored.
                                                .Item("r" & HvilkenFunktion) = nr2brugerandenplanOnload(.Item("r" & HvilkenFunktion).ToString, i9, HentPlan, .Item("Koder_I_Nornetix").ToString, Mandag_tekstinsert, datetodato(.Item("Dato"), ""), Mandag_Modetid_avanceret, Mandag_15, Mandag_16, "-1")

                                            End With

                                        Next


                                        mandag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(0).Item("r" & r1row.Item("Hent1")).ToString)

                                        mand = dsAndenPlan.Tables("AndenPlan").Rows(0).Item("r" & r1row.Item("Hent1")).ToString
                                        ' With Import_vikar "4", Hent_vikar_koder also receives
                                        ' each day's raw text and codes, along with the source
                                        ' meeting times and ConvertImportCode.
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(mand, dsAndenPlan.Tables("AndenPlan").Rows(0)("Koder_I_Nornetix").ToString, 0, datotodate(Datestart.Value.Date.AddDays(0)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If
                                        tirsdag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(1).Item("r" & r1row.Item("Hent1")).ToString)

                                        tirs = dsAndenPlan.Tables("AndenPlan").Rows(1).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(tirs, dsAndenPlan.Tables("AndenPlan").Rows(1)("Koder_I_Nornetix").ToString, 1, datotodate(Datestart.Value.Date.AddDays(1)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If
                                        onsdag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(2).Item("r" & r1row.Item("Hent1")).ToString)

                                        onsd = dsAndenPlan.Tables("AndenPlan").Rows(2).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(onsd, dsAndenPlan.Tables("AndenPlan").Rows(2)("Koder_I_Nornetix").ToString, 2, datotodate(Datestart.Value.Date.AddDays(2)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If
                                        torsdag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(3).Item("r" & r1row.Item("Hent1")).ToString)

                                        torsd = dsAndenPlan.Tables("AndenPlan").Rows(3).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(torsd, dsAndenPlan.Tables("AndenPlan").Rows(3)("Koder_I_Nornetix").ToString, 3, datotodate(Datestart.Value.Date.AddDays(3)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If
                                        fredag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(4).Item("r" & r1row.Item("Hent1")).ToString)

                                        fred = dsAndenPlan.Tables("AndenPlan").Rows(4).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(fred, dsAndenPlan.Tables("AndenPlan").Rows(4)("Koder_I_Nornetix").ToString, 4, datotodate(Datestart.Value.Date.AddDays(4)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If

                                        lordag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(5).Item("r" & r1row.Item("Hent1")).ToString)

                                        lord = dsAndenPlan.Tables("AndenPlan").Rows(5).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(lord, dsAndenPlan.Tables("AndenPlan").Rows(5)("Koder_I_Nornetix").ToString, 5, datotodate(Datestart.Value.Date.AddDays(5)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If
                                        sondag = nr2brugerandenplan(dsAndenPlan.Tables("AndenPlan").Rows(6).Item("r" & r1row.Item("Hent1")).ToString)

                                        sond = dsAndenPlan.Tables("AndenPlan").Rows(6).Item("r" & r1row.Item("Hent1")).ToString
                                        If ImportVikar = "4" Then
                                            Hent_vikar_koder(sond, dsAndenPlan.Tables("AndenPlan").Rows(6)("Koder_I_Nornetix").ToString, 6, datotodate(Datestart.Value.Date.AddDays(6)), Mandag_Modetid_avanceret, plannr, ConvertImportCode)

                                        End If

                                        ' For every row built so far with a non-zero insert time,
                                        ' a day whose Vikar_koder is set is checked for any of
                                        ' those ids in "[id]" form in the raw cell. On a match,
                                        ' the display cell is rebuilt through nr2onload and
                                        ' nr2bruger. Any exception abandons the pass.
                                        Try
                                            For IndRow As Integer = 0 To DataGridView1.Rows.Count - 1
                                                If DGV1ST(IndRow).InsertTime.ToString <> "" AndAlso DGV1ST(IndRow).InsertTime.ToString <> "0" Then
                                                    For IndDay As Integer = 0 To 6
                                                        If Vikar_koder(IndDay) <> "" Then
                                                            Dim VikarIds() As String = All_Users.GetAllId1_fromCell(Vikar_koder(IndDay))
                                                            Dim CellText As String = DataGridView1.Rows(IndRow).Cells(IndDay * 2 + 2).Value.ToString
                                                            Dim VikarFound As Boolean = False
                                                            For IndVikar As Integer = 0 To VikarIds.Length - 1
                                                                If InStr(CellText, "[" & VikarIds(IndVikar) & "]", CompareMethod.Binary) > 0 Then
                                                                    VikarFound = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If VikarFound Then
                                                                Aendrefelt_gem_ej = True
                                                                DataGridView1.Rows(IndRow).Cells(IndDay * 2 + 1).Value = nr2bruger(nr2onload(DataGridView1.Rows(IndRow).Cells(IndDay * 2 + 2).Value, IndDay, DGV1ST(IndRow).InsertTime, datetodato(DataGridView1.Columns(IndDay * 2 + 1).HeaderCell.Tag, ""), DGV1ST(IndRow).Avanceret_modetider, DGV1ST(IndRow).Start_range, DGV1ST(IndRow).Slut_range, DGV1ST(IndRow).Fremmode_kategori), IndDay, DGV1ST(IndRow).Fremmode_kategori, False)
                                                                Aendrefelt_gem_ej = False
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        Catch ex As Exception
                                        End Try
                                    Else

                                        ' For each day, every active function of the other plan
                                        ' whose cell contains Hent1 contributes one line, unless
                                        ' its category is "-1". Category "2" with text after the
                                        ' id contributes only that text without its parentheses.
                                        ' Other categories contribute "<function name> <text>".
                                        Dim y As Integer = 0
                                        While y <= 6
                                            'Funktion fra tekststreng
                                            Mandag_tekst = ""


                                            For i9 As Integer = 0 To dsAllPlanAdmin.Tables("Ugeplanadmin").Rows.Count - 1

                                                Dim r1rowrow As DataRow = dsAllPlanAdmin.Tables("Ugeplanadmin").Rows(i9)
                                                If r1rowrow.Item("Funktions_Start").ToString = "" Then
                                                    r1rowrow.Item("Funktions_Start") = "20000101"
                                                End If
                                                If r1rowrow.Item("Funktions_Slut").ToString = "" Then
                                                    r1rowrow.Item("Funktions_Slut") = "30000101"
                                                End If


                                                If r1row.Item("Hent").ToString = r1rowrow.Item("Aplan") Then

                                                    If r1rowrow.Item("Funktions_Start").ToString <= datotodate(Datestart.Value.ToShortDateString()) AndAlso r1rowrow.Item("Funktions_Slut").ToString >= datotodate(Datestart.Value.ToShortDateString()) Then

                                                        Dim TempString = dsAndenPlan.Tables("AndenPlan").Rows(y).Item("r" & r1rowrow.Item("Nr").ToString).ToString

                                                        If InStr(TempString, r1row.Item("Hent1").ToString, CompareMethod.Binary) > 0 AndAlso r1rowrow.Item("Fremmode_kategori").ToString <> "-1" Then
                                                            If Mandag_tekst <> "" Then Mandag_tekst = Mandag_tekst & vbCrLf


                                                            Dim Start2 As String = Get_text_after_userId1(TempString, r1row.Item("Hent1").ToString, True)
                                                            If r1rowrow.Item("Fremmode_kategori").ToString = "2" AndAlso Start2.Trim <> "" Then

                                                                Mandag_tekst = Mandag_tekst & Start2.Trim("(").Trim(")")
                                                            Else
                                                                Mandag_tekst = Mandag_tekst & r1rowrow.Item("Navn").ToString & " " & Start2

                                                            End If


                                                        End If

                                                    End If

                                                End If


                                            Next


                                            ' A day with no matching function shows "?".
                                            If Mandag_tekst = "" Then Mandag_tekst = "?"
                                            If y = 0 Then
                                                mandag = Mandag_tekst
                                            End If
                                            If y = 1 Then
                                                tirsdag = Mandag_tekst
                                            End If
                                            If y = 2 Then
                                                onsdag = Mandag_tekst
                                            End If
                                            If y = 3 Then
                                                torsdag = Mandag_tekst
                                            End If
                                            If y = 4 Then
                                                fredag = Mandag_tekst
                                            End If
                                            If y = 5 Then
                                                lordag = Mandag_tekst
                                            End If
                                            If y = 6 Then
                                                sondag = Mandag_tekst
                                            End If
                                            y = y + 1

                                        End While
                                    End If


                                Else

                                    Dim keyString As String = "- - - - - - - - -"

                                    mandag = keyString
                                    mand = ""
                                    tirsdag = keyString
                                    tirs = ""
                                    onsdag = keyString
                                    onsd = ""
                                    torsdag = keyString
                                    torsd = ""
                                    fredag = keyString
                                    fred = ""
                                    lordag = keyString
                                    lord = ""
                                    sondag = keyString
                                    sond = ""

                                End If

                                paBem = ""
                                ' Import_min_antal holds both weeks' minimums separated by "|".
                                ' The week's half has its outer characters dropped, as with
                                ' Bemanding above. With no "|", the imported row has no minimum.
                                If InStr(r1row.Item("Import_min_antal").ToString, "|", CompareMethod.Binary) > 0 Then


                                    Dim Import_min_antal_Splitted() As String = r1row.Item("Import_min_antal").ToString.Split("|")

                                    If Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date)) / 2 = Int(Date2Weeknumber(MonthCalendar1.SelectionStart.Date) / 2) Then

                                        paBem = Import_min_antal_Splitted(0).Substring(1, Import_min_antal_Splitted(0).Length - 2)

                                    Else

                                        paBem = Import_min_antal_Splitted(1).Substring(1, Import_min_antal_Splitted(1).Length - 2)

                                    End If

                                End If

                                ' Rows that only import use Hentnavn as their name. Rows with
                                ' Hent_Fra_Anden_Plan "True" keep Navn.
                                firstname = r1row.Item("Navn").ToString

                                If r1row.Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                                    firstname = r1row.Item("Hentnavn").ToString
                                End If


                                FrommRum = r1row.Item("Nr")

                                ' An import from this same plan records the source function Hent1
                                ' as the row's Nr instead of the function's own Nr.
                                If r1row.Item("Hent") = plannr Then
                                    FrommRum = r1row.Item("Hent1")
                                End If


                            Else

                                Try
                                    ' Row x of the web result table belongs to this function.
                                    ' Fields 2, 5, 8 ... 20 hold the display text for Monday to
                                    ' Sunday, with an optional tooltip after "ÿ". Fields 4, 7 ...
                                    ' 22 hold the raw text, with each "[" turned into "[*".
                                    Dim FunctionWeek() As String = UgeplanadminUgeplanadminfra2011_1_11(x, 2).Split(";")
                                    mandag = ""
                                    mand = ""
                                    tirsdag = ""
                                    tirs = ""
                                    onsdag = ""
                                    onsd = ""
                                    torsdag = ""
                                    torsd = ""
                                    fredag = ""
                                    fred = ""
                                    lordag = ""
                                    lord = ""
                                    sondag = ""
                                    sond = ""
                                    firstname = r1row.Item("Navn").ToString
                                    FrommRum = r1row.Item("Nr")

                                    ' A result with fewer than eight fields leaves all days empty.
                                    ' Any missing field beyond that raises an exception, which the
                                    ' Catch turns into empty days.
                                    If FunctionWeek.Length >= 8 Then
                                        Dim DayParts0() As String = FunctionWeek(2).Split("ÿ")
                                        mandag = DayParts0(0)
                                        If DayParts0.Length = 2 Then
                                            oneweek(0) = DayParts0(1)
                                        End If
                                        mand = FunctionWeek(4).Replace("[", "[*")

                                        Dim DayParts1() As String = FunctionWeek(5).Split("ÿ")
                                        tirsdag = DayParts1(0)
                                        If DayParts1.Length = 2 Then
                                            oneweek(1) = DayParts1(1)
                                        End If
                                        tirs = FunctionWeek(7).Replace("[", "[*")

                                        Dim DayParts2() As String = FunctionWeek(8).Split("ÿ")
                                        onsdag = DayParts2(0)
                                        If DayParts2.Length = 2 Then
                                            oneweek(2) = DayParts2(1)
                                        End If
                                        onsd = FunctionWeek(10).Replace("[", "[*")

                                        Dim DayParts3() As String = FunctionWeek(11).Split("ÿ")
                                        torsdag = DayParts3(0)
                                        If DayParts3.Length = 2 Then
                                            oneweek(3) = DayParts3(1)
                                        End If
                                        torsd = FunctionWeek(13).Replace("[", "[*")

                                        Dim DayParts4() As String = FunctionWeek(14).Split("ÿ")
                                        fredag = DayParts4(0)
                                        If DayParts4.Length = 2 Then
                                            oneweek(4) = DayParts4(1)
                                        End If
                                        fred = FunctionWeek(16).Replace("[", "[*")

                                        Dim DayParts5() As String = FunctionWeek(17).Split("ÿ")
                                        lordag = DayParts5(0)
                                        If DayParts5.Length = 2 Then
                                            oneweek(5) = DayParts5(1)
                                        End If
                                        lord = FunctionWeek(19).Replace("[", "[*")

                                        Dim DayParts6() As String = FunctionWeek(20).Split("ÿ")
                                        sondag = DayParts6(0)
                                        If DayParts6.Length = 2 Then
                                            oneweek(6) = DayParts6(1)
                                        End If
                                        sond = FunctionWeek(22).Replace("[", "[*")
                                    End If
                                Catch ex As Exception
                                    ' All fourteen day strings are cleared, so a partly parsed
                                    ' result never reaches the grid.
                                    mandag = ""
                                    mand = ""
                                    tirsdag = ""
                                    tirs = ""
                                    onsdag = ""
                                    onsd = ""
                                    torsdag = ""
                                    torsd = ""
                                    fredag = ""
                                    fred = ""
                                    lordag = ""
                                    lord = ""
                                    sondag = ""
                                    sond = ""
                                End Try

                            End If

                            ' Imported rows use the same column layout and are marked with a
                            ' leading "* " on their name.
                            DataGridView1.Rows.Add("* " & firstname, mandag, mand, tirsdag, tirs,
                                    onsdag, onsd, torsdag, torsd, fredag, fred, lordag, lord, sondag, sond)

                            Dim NyRow2 As Integer = DataGridView1.Rows.Count - 1

                            If Mandag_tlf <> "" Then
                                DataGridView1.Rows(NyRow2).Cells(0).ToolTipText = "Tlf: " & Mandag_tlf
                            End If

                            DGV1ST(NyRow2).Rum = "* " & firstname
                            DGV1ST(NyRow2).Nr = FrommRum
                            DGV1ST(NyRow2).Kontrol = "0"
                            DGV1ST(NyRow2).Print = r1row.Item("Print").ToString
                            DGV1ST(NyRow2).EjFjern = ""
                            DGV1ST(NyRow2).Konf = ""
                            DGV1ST(NyRow2).Konfstart = ""
                            DGV1ST(NyRow2).Konfslut = ""
                            DGV1ST(NyRow2).Aben = paBem
                            DGV1ST(NyRow2).AndreListe = "-1"
                            DGV1ST(NyRow2).Bemanding = ""
                            DGV1ST(NyRow2).BeregnBemanding = ""
                            DGV1ST(NyRow2).MinFarve = r1row.Item("MinFarve").ToString
                            DGV1ST(NyRow2).MaxFarve = r1row.Item("MaxFarve").ToString
                            ' For imported rows, the category field carries Import_vikar. Kontrol
                            ' is "0", and Hent and Hent1 are kept, so later code can tell these
                            ' rows apart.
                            DGV1ST(NyRow2).Fremmode_kategori = r1row.Item("Import_vikar").ToString
                            DGV1ST(NyRow2).Start_mode_tid = ""
                            DGV1ST(NyRow2).Slut_mode_tid = ""
                            DGV1ST(NyRow2).Adskild = r1row.Item("Adskild").ToString
                            DGV1ST(NyRow2).Start_range = ""
                            DGV1ST(NyRow2).Slut_range = ""
                            DGV1ST(NyRow2).Rette_af_alle = ""
                            DGV1ST(NyRow2).Avanceret_modetider = Mandag_Modetid_avanceret
                            DGV1ST(NyRow2).InsertTime = Mandag_tekstinsert
                            DGV1ST(NyRow2).HideFunction = r1row.Item("HideFunction").ToString
                            DGV1ST(NyRow2).Type = r1row.Item("Type").ToString
                            DGV1ST(NyRow2).ForceAllDayInARow = ""
                            DGV1ST(NyRow2).AutoImportPerson = r1row.Item("AutoImportPerson").ToString
                            DGV1ST(NyRow2).Visible = ""
                            DGV1ST(NyRow2).Hent = r1row.Item("Hent")
                            DGV1ST(NyRow2).Hent1 = r1row.Item("Hent1")
                            DGV1ST(NyRow2).Hent_Fra_Anden_Plan = r1row.Item("Hent_Fra_Anden_Plan")
                            DGV1ST(NyRow2).KompetenceForThisFunctionWeek = ""
                            DGV1ST(NyRow2).OrgKompetenceForThisFunctionWeek = ""
                            DGV1ST(NyRow2).FunktionList = ""
                            DGV1ST(NyRow2).AutoInsertDates = ""
                            DGV1ST(NyRow2).DoNotAutoFordel = "False"
                            DGV1ST(NyRow2).CountFromFunctions = r1row.Item("CountFromFunctions").ToString
                            DGV1ST(NyRow2).Tlf = r1row.Item("Tlf").ToString
                            DGV1ST(NyRow2).Beskrivelse = r1row.Item("Beskrivelse").ToString
                            DGV1ST(NyRow2).Beskrivelse_link = r1row.Item("Beskrivelse_link").ToString
                            DGV1ST(NyRow2).Ugeplan_Beskrivelse = r1row.Item("Ugedag_Beskrivelse").ToString
                            DGV1ST(NyRow2).Brug_Paa_Arbejdsplan = r1row.Item("Brug_Paa_Arbejdsplan").ToString

                            If IsNumeric(r1row.Item("LookBackDays").ToString) Then
                                DGV1ST(NyRow2).LookBackDays = r1row.Item("LookBackDays").ToString
                            Else
                                DGV1ST(NyRow2).LookBackDays = 0
                            End If

                            ' Imported rows can't be edited. Their tooltip adds the Hentnavn in
                            ' parentheses.
                            DataGridView1.Rows(NyRow2).ReadOnly = True
                            DataGridView1.Rows(NyRow2).Cells(0).ToolTipText += " (" & r1row.Item("Hentnavn").ToString & ") "

                            ' Without an import colour the whole row is light grey, with the
                            ' colour kept in the row's Tag. With one, only the name cell is
                            ' coloured and the colour is kept in the cell's Tag.
                            If r1row.Item("Import_Baggrunds_farve").ToString = "" Then
                                DataGridView1.Rows(NyRow2).DefaultCellStyle.BackColor = Color.LightGray
                                DataGridView1.Rows(NyRow2).Tag = Color.LightGray
                            Else
                                DataGridView1.Rows(NyRow2).Cells(0).Style.BackColor = ColorTranslator.FromHtml(r1row.Item("Import_Baggrunds_farve").ToString)
                                DataGridView1.Rows(NyRow2).Cells(0).Tag = ColorTranslator.FromHtml(r1row.Item("Import_Baggrunds_farve").ToString)
                            End If

                            Dim NewFont2 = DataGridView1.DefaultCellStyle.Font

                            If r1row.Item("Bold").ToString = "True" Then
                                DataGridView1.Rows(NyRow2).DefaultCellStyle.Font = New Font(NewFont2.FontFamily, NewFont2.Size, FontStyle.Bold)
                            Else
                                DataGridView1.Rows(NyRow2).DefaultCellStyle.Font = New Font(NewFont2.FontFamily, NewFont2.Size, FontStyle.Regular)
                            End If

                            ' Rows that both import and have Hent_Fra_Anden_Plan "True" add a
                            ' phone tooltip, and for web imports also the per-day tooltips. Their
                            ' name-cell colour is then overwritten by Farve_baggrund_funktion, or
                            ' by WhiteSmoke when that is empty.
                            If r1row.Item("Hent_Fra_Anden_Plan").ToString = "True" Then

                                If r1row.Item("Tlf").ToString <> "" Then
                                    DataGridView1.Rows(NyRow2).Cells(0).ToolTipText += "Tlf: " & r1row.Item("Tlf").ToString
                                End If

                                If r1row.Item("Hent").ToString = "-1" Then
                                    DataGridView1.Rows(NyRow2).Cells("Mandag").ToolTipText = oneweek(0)
                                    DataGridView1.Rows(NyRow2).Cells("Tirsdag").ToolTipText = oneweek(1)
                                    DataGridView1.Rows(NyRow2).Cells("Onsdag").ToolTipText = oneweek(2)
                                    DataGridView1.Rows(NyRow2).Cells("Torsdag").ToolTipText = oneweek(3)
                                    DataGridView1.Rows(NyRow2).Cells("Fredag").ToolTipText = oneweek(4)
                                    DataGridView1.Rows(NyRow2).Cells("Lørdag").ToolTipText = oneweek(5)
                                    DataGridView1.Rows(NyRow2).Cells("Søndag").ToolTipText = oneweek(6)
                                End If

                                If r1row.Item("Farve_baggrund_funktion").ToString = "" Then
                                    DataGridView1.Rows(NyRow2).Cells(0).Style.BackColor = Color.WhiteSmoke
                                    DataGridView1.Rows(NyRow2).Cells(0).Tag = Color.WhiteSmoke
                                Else
                                    DataGridView1.Rows(NyRow2).Cells(0).Style.BackColor = ColorTranslator.FromHtml(r1row.Item("Farve_baggrund_funktion").ToString)
                                    DataGridView1.Rows(NyRow2).Cells(0).Tag = ColorTranslator.FromHtml(r1row.Item("Farve_baggrund_funktion").ToString)
                                End If

                            End If

                        End If

                    End If

                    x = x + 1
                End While


                DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                DataGridView1.ResumeLayout()

                ' Both counters hold the final number of grid rows, own and imported.
                MaxRowsDGV = DataGridView1.Rows.Count
                Maxgridrow = DataGridView1.Rows.Count

                x = 0

                ' Norm hours for a single person are prepared only when norm hours are active and
                ' a search text is given.
                If Norm_timer_aktive_paa_plan = True AndAlso Sog.Text <> "" Then

                    Norm_Id1_data = ""
                    Normtimer_enkelt.Enabled = True

                End If

                ' Checkpoints are 2 when neither counters nor norm hours are shown, 3 when exactly
                ' one of them is, and 4 when both are.
                If DataGridView3.Rows.Count > 0 AndAlso Norm_timer_aktive_paa_plan = True Then StopWatchCheckpointNumbers = 4
                If DataGridView3.Rows.Count = 0 AndAlso Norm_timer_aktive_paa_plan = False Then
                    StopWatchCheckpointNumbers = 2
                End If

                If DataGridView3.Rows.Count = 0 AndAlso Norm_timer_aktive_paa_plan = True Then
                    StopWatchCheckpointNumbers = 3
                End If

                If DataGridView3.Rows.Count > 0 AndAlso Norm_timer_aktive_paa_plan = False Then
                    StopWatchCheckpointNumbers = 3
                End If

                ' Elapsed seconds are appended with the "Ugeplan|" label before the head count, norm
                ' hours and working rules start, whose checkpoints (A, Norm, WR) follow it, the rules'
                ' at once when they are not shown. The watch was started at 24 and keeps running.
                StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "Ugeplan|"

                ' Norm hours and working rules run after the checkpoint label has been appended,
                ' so their own checkpoints follow it in StopWatch_tag.
                Normtimer()

                WorkingRules("")

                If Cballe.Checked = True Then
                    Fordelknap.Text = "I alle rum"

                End If

                ' With all rooms unchecked and at least one row, the distribute button shows the
                ' name of the current row.
                If Cballe.Checked = False AndAlso MaxRowsDGV > 0 Then
                    Fordelknap.Text = DataGridView1.CurrentRow.Cells(0).Value

                End If

                dsPlanen.Reset()
                Indlas.Text = "Indlast"

                Dim RowIndexFejlAccept As Integer = Ugeplan_Fejl_Accept.Tables(0).Rows.Count

                ' The grid check runs with -1 and -1 unless the caller passed "tjek ikke koder".
                If Com <> "tjek ikke koder" Then

                    Tjek_DGV_med_traad(-1, -1)

                End If

                Try
                    ' The first two name cells are deselected only when there are more than two
                    ' rows. Any exception is ignored.
                    If DataGridView1.Rows.Count > 2 Then
                        DataGridView1.Rows(0).Cells(0).Selected = False
                        DataGridView1.Rows(1).Cells(0).Selected = False
                    End If
                Catch ex As Exception

                End Try

                Rette_efter_vist_koder_Datagridview2 = "Ja"

                ' The start of this method hides DataGridView2 when it is shown. The codes grid is
                ' refilled only if it is visible at this point.
                If DataGridView2.Visible Then
                    Udfyld_Datagridview2_Koder()
                End If

                Hide_Function()
                ' Filling is done, so the flag that was raised at the start is cleared before free
                ' shifts are laid out.
                Aendrefelt_gem_ej = False
                VikarHelper.UdfyldLedigeVagter(VikarModul, DataGridView1, dsVagterTilSalg, dsVagterTilSalgTilbudt, VagterTilSalg, "Insert space")

                ' The week, sale and import tables are emptied once their contents are in the grid
                ' and the form-level arrays.
                dsPlanen.Reset()
                dssalg.Reset()
                dsAndenPlan.Reset()

                ' When CheckBox1 is unchecked, the type list's selection handler is run directly.
                If CheckBox1.Checked = False Then
                    TypeListBox1_SelectedIndexChanged()

                End If

                TjekAlleBrugerITimelønnetFelterErOprettet()

                If Com <> "Plan_new_Oversigt_no_update" Then

                    Try
                        ' If the wage overview already spans this week, it is updated for this
                        ' plan and scrolled to the column whose Tag equals Monday's date.
                        ' Otherwise it is moved to this plan's week. Any exception is ignored.
                        If Plan_new_OversigtLon.DataGridView1.Columns.Count > 0 AndAlso DataGridView1.Columns(1).HeaderCell.Tag >= Plan_new_OversigtLon.DataGridView1.Columns(0).Tag AndAlso DataGridView1.Columns(13).HeaderCell.Tag <= Plan_new_OversigtLon.DataGridView1.Columns(Plan_new_OversigtLon.DataGridView1.Columns.Count - 1).Tag Then

                            Plan_new_OversigtLon.Opdate_From_Plannew(plannr)

                            For indd As Integer = 0 To Plan_new_OversigtLon.DataGridView1.Columns.Count - 1
                                If Plan_new_OversigtLon.DataGridView1.Columns(indd).Tag = DataGridView1.Columns(1).HeaderCell.Tag Then

                                    Plan_new_OversigtLon.DataGridView1.FirstDisplayedScrollingColumnIndex = indd
                                    Exit For
                                End If

                            Next
                        Else
                            Plan_new_OversigtLon.UpdateDateFromExternPlan(plannr, Ugedato)
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' The corrections page is reloaded, the form is resized, and
                ' TimerBringMeToFrontTick is set to 220 as the last steps of a load.
                Plan_Rettelser_Siden.Plan_Rettelser_Siden_Load()
                me_risize()

                TimerBringMeToFrontTick = 220


            End If

        End If

    End Sub


End Class
