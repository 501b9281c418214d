' Clears plan entries for a week or a single date, and recalculates work-rule conflicts and norm
' hours in the background for the week plan form. DeletePlan reads the plan's functions from
' Ugeplanadmin and the week's rows from Ugeplan. It blanks the function columns, saves them
' through the returned adapter and logs the action in PlanRelease; a full delete also clears the
' staff's codes and norms. WorkingRules and Normtimer start their BackgroundWorkers directly, or,
' if a worker is still running, ask it to cancel and leave a timer to retry until it is free. The
' rules worker stores each person's result in Id1_Timer and splits all conflicts into the seven
' day slots that are shown when it completes.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    Public Shared navn(,,) As String
    Public Shared SingleUser() As SingleUser

    ''' <summary>
    ''' Holds the ids of employees on the plan for each weekday 0 to 6 as bracketed entries; the
    ''' code strips "]" and splits on "[" to get the ids.
    ''' </summary>
    Public Shared Hvem_er_ansat_denne_dag(6) As String
    ''' <summary>
    ''' Holds the substitutes for each weekday in the same bracketed form; it is concatenated in
    ''' front of the employees' string before splitting.
    ''' </summary>
    Public Shared Hvem_er_vikar_denne_dag(6) As String
    Public Shared Norm_timer_aktive_paa_plan As Boolean
    Public Shared ShowWorkRules As Boolean
    Public Shared Overenskomst As String
    ''' <summary>
    ''' DeletePlan reads item 1 as a Boolean; when it is true, the full delete passes onlyFreeDays
    ''' False when clearing codes.
    ''' </summary>
    Public Shared WishPlanPlanned(13) As String

    ''' <summary>
    ''' DeleteAll empties every function column and also clears the week's codes and norms for
    ''' staff, while False keeps only entries with non-numeric text in visible functions. When
    ''' DayOfWeek and Dat are both above -1, only the row for date Dat is touched; DayOfWeek serves
    ''' only as that switch.
    ''' </summary>
    Private Sub DeletePlan(ByVal DeleteAll As Boolean, Optional DayOfWeek As Integer = -1, Optional Dat As Integer = -1)
        Dim dsSQLStatus As DataSet
        Dim dsSQLPlan As DataSet

        Dim SQLPlan As String
        Dim sqlPlanda As SqlDataAdapter

        Dim myparams_status() As SqlParameter

        ' The wage check runs only for a full delete, and only when the code table starts on or
        ' before the week.
        If ParameterGrouddata.UserCodeTableFromDate <= Ugedato Then
            'Kontroller om medarbejder har løn angivet i en eller flere dage

            If DeleteAll = True Then
                Dim datonumber As Date
                datonumber = DatoHelper.FindFirstDateInWeek(DatoHelper.datetodato(Ugedato, ""))
                For a = 0 To 6
                    Dim Medarbejder_BrugKode As String(,) = CodeToFromDB.GetUserCodeFromDB(1, ((Hvem_er_vikar_denne_dag(a).Replace("]", "") & Hvem_er_ansat_denne_dag(a)).Replace("]", "")).Split("["), datotodate(datonumber.AddDays(a)), False, False)

                    ' Length of a 2D array counts every cell, so dividing by 3 gives the row count
                    ' of this three-column result; any non-empty column 2 blocks the delete before
                    ' anything is changed.
                    For b = 0 To Medarbejder_BrugKode.Length / 3 - 1
                        If Medarbejder_BrugKode(b, 2) <> "" Then
                            MsgBox("Der er angivet til løn for en eller flere medarbejdere - kan ikke slette")
                            Exit Sub
                        End If
                    Next
                Next
            End If
        End If

        ' The form stays disabled until the rows are saved and the code cleanup has finished.
        Me.Enabled = False

        dsSQLStatus = New DataSet
        dsSQLPlan = New DataSet

        ' All eight parameters are shared by every query and command below; @Slet is filled in
        ' only for the final log insert.
        ReDim myparams_status(7)

        myparams_status(0) = New SqlParameter("@Aplan", plannr.ToString)
        myparams_status(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle.ToString)
        myparams_status(2) = New SqlParameter("@Ugedato", Ugedato.ToString)
        myparams_status(3) = New SqlParameter("@Ugedato2", Ugedato2.ToString)
        myparams_status(4) = New SqlParameter("@Dat", Dat.ToString)
        myparams_status(5) = New SqlParameter("@DateNow", Date.Now.ToString)
        myparams_status(6) = New SqlParameter("@Logon_userId1", Logon_user.Id1.ToString)
        myparams_status(7) = New SqlParameter("@Slet", "")

        dsSQLStatus = SQL_conV2(" SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lokalnogle", "Stat", "SletAlleFelterToolStripMenuItem_Click", myparams_status, False, True, "", "")


        ' TOP 7 gives at most one Ugeplan row per day between Ugedato and Ugedato2.
        SQLPlan = " SELECT TOP 7 * FROM Ugeplan where Dato >= @Ugedato and Dato <= @Ugedato2 and Lnogle = @Lokalnogle and Aplan = @Aplan order by Dato"

        If DayOfWeek > -1 AndAlso Dat > -1 Then
            SQLPlan = " SELECT TOP 7 * FROM Ugeplan where Dato  = @Dat and Lnogle = @Lokalnogle and Aplan = @Aplan order by Dato"

        End If

        ' With True, the call returns an array whose item 0 is the data set and item 1 is the
        ' adapter used to save it back.
        Dim params() As Object = SQL_conV2(SQLPlan, "Plan", "SletAlleFelterToolStripMenuItem_Click", myparams_status, True, True, "", "")

        dsSQLPlan = params(0)
        sqlPlanda = params(1)

        For d2 = 0 To dsSQLStatus.Tables("Stat").Rows.Count - 1

            ' AndAlso binds tighter than OrElse, so DeleteAll alone selects every function,
            ' otherwise a function needs Indsat_Ved_Indlasning "0", a category other than 4 and
            ' FunktionVisible.
            If dsSQLStatus.Tables("Stat").Rows(d2).Item("Indsat_Ved_Indlasning").ToString = "0" AndAlso dsSQLStatus.Tables("Stat").Rows(d2).Item("Fremmode_kategori").ToString <> "4" AndAlso Planfordel_new_sub.FunktionVisible(dsSQLStatus.Tables("Stat").Rows(d2).Item("Nr").ToString) OrElse DeleteAll = True Then 'Kun MTT og Nornetix funktioner

                For a = 0 To dsSQLPlan.Tables("Plan").Rows.Count - 1

                    Dim tom() As String
                    Dim fejl As String = ""
                    tom = dsSQLPlan.Tables("Plan").Rows(a).Item("r" & dsSQLStatus.Tables("Stat").Rows(d2).Item("Nr").ToString).ToString.Split(",")

                    If DeleteAll = False Then
                        For b = 0 To tom.Count - 1
                            ' An entry survives only if text remains after removing digits,
                            ' brackets, parentheses, spaces, "-" and ":"; "[12]" is dropped, while
                            ' "[12]Syg" is kept as "[12]Syg".
                            If Regex.Replace(tom(b), "\d", "").Replace("[", "").Replace("]", "").Replace("(", "").Replace(")", "").Replace(" ", "").Replace("-", "").Replace(":", "") <> "" Then


                                fejl = fejl & tom(b).Trim & ","
                            End If
                        Next

                    Else
                        fejl = ""
                        ' A full delete also resets both code lists to a lone comma.
                        dsSQLPlan.Tables("Plan").Rows(a).Item("Koder_I_MTT") = ","
                        dsSQLPlan.Tables("Plan").Rows(a).Item("Koder_I_Nornetix") = ","

                    End If
                    fejl = fejl.Trim(",")

                    dsSQLPlan.Tables("Plan").Rows(a).Item("r" & dsSQLStatus.Tables("Stat").Rows(d2).Item("Nr").ToString) = fejl

                    dsSQLPlan.Tables("Plan").Rows(a).Item("Indsat_fra_Skabelon") = ""

                    ' The timestamp's "/" and "." separators are rewritten to "-" and ":".
                    dsSQLPlan.Tables("Plan").Rows(a).Item("andret") = Date.Now.ToString.Replace("/", "-").Replace(".", ":")
                    dsSQLPlan.Tables("Plan").Rows(a).Item("andret_af") = Logon_user.Navn
                Next
            End If
        Next


        ' Writes every changed row back through the adapter returned with the plan data set.
        SQL_SaveDatasetV2(dsSQLPlan, sqlPlanda, "Plan", "SletAlleFelterToolStripMenuItem_Click", myparams_status, True, "", "", "")
        If DeleteAll = True Then
            Dim Fradato As Date
            Fradato = datetodato(Ugedato, "")
            Dim uger = ","
            Dim onlyFreeDays As Boolean = True
            If WishPlanPlanned(1) Then
                onlyFreeDays = False
            End If
            For f = 0 To 6
                ' Trim("[") removes the leading empty item, and IsNumeric below skips anything
                ' left that is not an id.
                Dim br() As String = (Hvem_er_vikar_denne_dag(f).Replace("]", "") & Hvem_er_ansat_denne_dag(f)).Replace("]", "").Trim("[").Split("[")
                For db = 0 To br.Length - 1
                    If IsNumeric(br(db)) = True Then

                        Dim slet As Object = New SingleUser
                        GetSingelUserFromId1(slet, br(db))
                        ' Codes are cleared only for people whose employment that day is not
                        ' marked import-only ("Ja").
                        If Ansat_denne_dag_Kun_Import(plannr, slet.PlanAnsat, datotodate(Fradato.AddDays(f))) <> "Ja" Then
                            CodeToFromDB.SaveCodeToUserCodeDBV2(plannr, br(db), datotodate(Fradato.AddDays(f)), "", Nothing, False, False, onlyFreeDays, False)

                            ' Commas on both sides keep ids unique: with uger ",12," the id "12"
                            ' is not added again, and "1" does not match inside "12".
                            If InStr("," & uger & ",", "," & br(db) & ",") = 0 Then
                                uger = uger & br(db) & ","
                            End If
                        End If
                    End If
                Next
            Next
            Dim DeleteworkingRules() As String = uger.Trim(",").Split(",")
            For Slet = 0 To DeleteworkingRules.Length - 1
                ' Each collected person's norms are deleted for the whole week, from Fradato to
                ' six days later.
                CodeToFromDB.DeleteNorm(DeleteworkingRules(Slet), datotodate(Fradato.AddDays(0)), datotodate(Fradato.AddDays(6)), 0, "", "", True, False, False, False)
            Next
        End If


        dsSQLPlan.Reset()
        dsSQLStatus.Reset()
        Me.Enabled = True
        Dim tekst As String = "Slettet funktioner"
        If DeleteAll = True Then
            tekst = "Slettet ALT"
        End If
        myparams_status(7) = New SqlParameter("@Slet", tekst)
        ' Records the delete in PlanRelease with "Slettet ALT" or "Slettet funktioner", then
        ' triggers the OK button's click handler.
        SQL_commandV2("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES(@Lokalnogle ,@Aplan,@DateNow,@Ugedato,@Logon_userId1,@Slet,'','')", "", myparams_status, True, "")
        OK.PerformClick()
    End Sub

    ''' <summary>
    ''' Id1s limits the recalculation to the listed people; empty means everyone. When rules are
    ''' hidden, the conflict display is refreshed with an empty list instead.
    ''' </summary>
    Sub WorkingRules(Optional Id1s As String = "")
        Panel4.Visible = False
        If ShowWorkRules = False Then

            ShowKonfliks("", Me, Datestart.Value, 6, "")
            Exit Sub
        End If

        If BGWorkerRules.IsBusy Then
            If BGWorkerRules.WorkerSupportsCancellation Then
                BGWorkerRules.CancelAsync()
            End If
            ' While the worker runs, the timer keeps only the latest Id1s in Tag, so an earlier
            ' pending request is replaced.
            Timer_WorkinRules_begin_dowork.Enabled = True
            Timer_WorkinRules_begin_dowork.Tag = Id1s
        Else
            Panel4.Visible = False
            BGWorkerRules.RunWorkerAsync(Id1s)
            Timer_WorkinRules_begin_dowork.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Retries on each tick until the worker is idle, then starts it with the stored ids and
    ''' disarms itself. DoWork never reads CancellationPending, so the cancel request does not
    ''' shorten the current run.
    ''' </summary>
    Private Sub Timer_WorkinRules_begin_dowork_Tick(sender As Object, e As EventArgs) Handles Timer_WorkinRules_begin_dowork.Tick
        If BGWorkerRules.IsBusy Then
            If BGWorkerRules.WorkerSupportsCancellation Then
                BGWorkerRules.CancelAsync()
            End If
        Else
            Panel4.Visible = False
            BGWorkerRules.RunWorkerAsync(Timer_WorkinRules_begin_dowork.Tag)
            Timer_WorkinRules_begin_dowork.Tag = ""
            Timer_WorkinRules_begin_dowork.Enabled = False
        End If
    End Sub
    Private Sub BGWorkerRules_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWorkerRules.DoWork

        ' Brackets are stripped so "[12]" becomes "12", matched below as a comma-delimited list
        ' against navn(b, 0, 0).
        Dim Id1s As String = e.Argument.ToString.Replace("[", "").Replace("]", "")


        ' Days counts weeks: the horizon ends Days * 7 = 126 days after the start date.
        Dim Days As Integer = 18


        Dim Dato, TodayDate As Date

        TodayDate = Date.Now.AddYears(-1000)
        Dato = Datestart.Value
        TodayDate = Dato


        ' The array is sized for all people but filled from index 0, so slots past a stay Nothing
        ' in the JSON sent out.
        Dim SingleUsers(Plan_new.Maxnavnid1 - 1) As Object
        Dim a As Integer = 0

        For b = 0 To Plan_new.Maxnavnid1 - 1
            If Id1s = "" OrElse InStr("," & Id1s & ",", "," & navn(b, 0, 0) & ",") > 0 Then

                ' A person is included if employed, fixed or substitute, at any point from 90 days
                ' before the start to 126 days after it.
                If Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(plannr, navn(b, 9, 1), datotodate(TodayDate.AddDays(-90)), datotodate(TodayDate.AddDays(Days * 7)), "") = True Then
                    SingleUsers(a) = New With {.Id1 = navn(b, 0, 0), .PlanAnsat = navn(b, 9, 1), .LocalSingleRules = navn(b, 12, 0), .ID = navn(b, 1, 0), .SingleUser = Plan_new.SingleUser(b)}
                    a = a + 1
                End If
            End If
        Next

        ' Rules are checked from 28 days before the start to 126 days after it, and the result
        ' comes back as JSON.
        Dim tempBreak As String = Get_Broken_Rules.GetWorkBreaks(JsonConvert.SerializeObject(SingleUsers), ParameterGrouddata.Lokalnogle, plannr, datotodate(TodayDate.AddDays(-28)), datotodate(TodayDate.AddDays(Days * 7)), datotodate(TodayDate.AddDays(-28)), datotodate(TodayDate.AddDays(Days * 7)), ParameterMttKoder_Helligdage.MTTKoder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, True, Nothing)
        Dim breaks As List(Of Get_Broken_Rules.Id1_PlanAnsat) = JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(tempBreak)
        AlleArbejdsKonflikter = ""

        For a = 0 To breaks.Count - 1
            For id As Integer = 0 To Maxnavnid1 - 1
                ' Results may contain Nothing entries, so they are skipped before matching on Id1.
                If breaks(a) IsNot Nothing Then
                    If breaks(a).Id1 = navn(id, 0, 0) Then
                        ' Columns 49 and 50 of Id1_Timer keep each person's rule text and
                        ' conflicts for later partial runs.
                        Id1_Timer(id, 49) = breaks(a).ArbejdsregelText
                        Id1_Timer(id, 50) = breaks(a).ArbejdsTiderKonflikter
                        AlleArbejdsKonflikter += breaks(a).ArbejdsTiderKonflikter
                        Exit For
                    End If
                End If
            Next
        Next


        ' A partial run recomputes only the given people, so conflicts stored earlier for everyone
        ' else are re-added unless already present.
        If Id1s <> "" Then
            'Tjek om der er arbejdsregel aendringer ud over den med Id1
            For id As Integer = 0 To Maxnavnid1 - 1
                If Id1_Timer(id, 50) <> "" AndAlso navn(id, 0, 0) <> Id1s AndAlso InStr(AlleArbejdsKonflikter, Id1_Timer(id, 50)) = 0 Then
                    AlleArbejdsKonflikter += Id1_Timer(id, 50)

                End If
            Next
        End If

        Array.Clear(AlleArbejdsKonflikterDagen, 0, AlleArbejdsKonflikterDagen.Length)
        Dim br2() As String = (AlleArbejdsKonflikter).Split("ÿ")
        For foo = 0 To 6
            Dim DelimitedDate As Integer = datotodate(Dato.AddDays(foo))
            AlleArbejdsKonflikterDagen(foo) = ""
            For a = 0 To br2.Length - 1
                ' Conflict records are separated by "ÿ" and carry dates between "|" marks; a
                ' record naming several of the week's dates lands in each of those days.
                If InStr(br2(a), "|" & DelimitedDate & "|") > 0 Then
                    AlleArbejdsKonflikterDagen(foo) += br2(a) & "ÿ"

                End If
            Next
            AlleArbejdsKonflikterDagen(foo) = AlleArbejdsKonflikterDagen(foo).Trim("ÿ")
        Next

    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes, shows the collected conflicts and repaints the grid.
    ''' </summary>
    Private Sub BGWorkerRulesCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWorkerRules.RunWorkerCompleted
        ShowKonfliks(AlleArbejdsKonflikter, Me, Datestart.Value, 6, "")
        DataGridView1.Refresh()

    End Sub
    ''' <summary>
    ''' The norm-hours worker starts only via its timer, and only when norm hours are active on the
    ''' plan. Any failure while counting people is swallowed.
    ''' </summary>
    Public Sub Normtimer()
        If Norm_timer_aktive_paa_plan = True Then
            Timer_Normtimer_begin_dowork.Enabled = True
        End If
        Try
            Plan_Count_People.CountPeople("Ugeplan", -1, -1, False)
        Catch ex As Exception
        End Try
        ' The head count's checkpoint (A) is appended once in a load of a plan with count rows. It
        ' follows the Ugeplan checkpoint at once, before the rules' and norm hours', which save.
        If StopWatch_tag <> "" AndAlso DataGridView3.Rows.Count > 0 AndAlso InStr(StopWatch_tag, "A|") = 0 Then
            StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "A|"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same retry pattern as the rules timer: it cancels while BGWorker is busy and
    ''' disarms itself once the worker has been started.
    ''' </summary>
    Private Sub Timer_Normtimer_begin_dowork_Tick(sender As Object, e As EventArgs) Handles Timer_Normtimer_begin_dowork.Tick 'Normtimer
        If BGWorker.IsBusy Then
            If BGWorker.WorkerSupportsCancellation Then
                BGWorker.CancelAsync()

            End If
        Else
            BGWorker.RunWorkerAsync()
            Timer_Normtimer_begin_dowork.Enabled = False
        End If
    End Sub

End Class
