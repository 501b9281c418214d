' Checks the week plan's Redigere windows by queuing, per job, the steps to take in each modal
' window and then clicking the menu item that opens the first one. A 100 ms timer answers message
' boxes, keeping their text, and starts the step at the head of the queue once a visible window of
' its type shows. The click returns only when the window closes, after which the job reads the
' saved rows back. The tests compare each job's strings, kept by the shared JobRun fixture.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Staff data's "Fjern ID fra plan" and the rota editor's code panel, opened from the week plan's Redigere menu
''' on the sample department under a random key in a database of its own, behind the licence with anne logged
''' in. One run in an AppDomain of its own (the program's config, the Danish culture) clicks through the jobs.
''' </summary>
Public Class WeekPlanRedigereTests
    Implements IClassFixture(Of JobRun(Of WeekPlanRedigereJobs))

    ''' <summary>
    ''' Built once for the class by the fixture, so all four jobs run in one AppDomain and one
    ''' database, in the order Alle calls them.
    ''' </summary>
    Private ReadOnly Run As JobRun(Of WeekPlanRedigereJobs)

    Public Sub New(r As JobRun(Of WeekPlanRedigereJobs))
        Run = r
    End Sub

    ' Redigere › "Personale...": bo, taken off the plan from today by "Fjern ID fra plan ....", shows his period
    ' ended yesterday, and Gem keeps that end in Plan_Ansat.
    <Fact>
    Public Sub Fjern_ID_fra_plan_is_shown_and_kept_by_Gem()
        ' Fjern ID fra plan from today ends the period yesterday: on 10-06-2024 the list shows
        ' "09-06-2024" and Plan_Ansat holds 20240609.
        Dim Igaar = Today.AddDays(-1)
        Assert.Equal({Igaar.ToString("dd-MM-yyyy"), ",1|20240101|" & Igaar.ToString("yyyyMMdd") & "|0|Tj: 10002|1.0000|0|0|3|M"}, Run.Job("Fjern"))
    End Sub

    ' Redigere › "Rulleplan..." › "Rediger Rulleplaner...": "700" and "900" typed into the code panel's new line
    ' are saved by Gem as 07:00 and 09:00, as the D line's typed times are.
    <Fact>
    Public Sub A_time_typed_into_a_new_code_line_is_saved_as_a_time()
        ' Dag's generated Id1 is read back as {dag}; the D line's "15:00"/"23:00" come back as
        ' 1500/2300 and the new line's "700"/"900" as 0700/0900.
        Assert.Equal({"{dag}|1500|2300|D|0700|0900|A,,,,,,"}, Run.Job("Kode"))
    End Sub

    ' Redigere › "Personale...": a norm group made for the plan (Id1 3, after two of another plan) is offered in
    ' the period's Normperiode, and Gem keeps it as the period's field 7 in Plan_Ansat.
    <Fact>
    Public Sub A_norm_group_of_the_plan_is_chosen_in_Normperiode_and_saved()
        ' The plan's group is inserted third, after the two of plan 2, so in the run's new
        ' database its Id1 and the saved field are both 3.
        Assert.Equal({"3", "3"}, Run.Job("Norm"))
    End Sub

    ' Redigere › "Personale..." › Plustid: carla's period that ended yesterday shows as ended, the one that ends
    ' today as still active.
    <Fact>
    Public Sub A_plustid_period_ending_today_shows_as_active()
        ' Each PlustidForm row gives "TilDato Status", joined by commas in grid order.
        Assert.Equal({Today.AddDays(-1).ToString("dd-MM-yyyy") & " Afsluttet," & Today.ToString("dd-MM-yyyy") & " Aktiv"}, Run.Job("Plustid"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class WeekPlanRedigereJobs
    Inherits Jobkoersel

    Private Key As String
    ''' <summary>
    ''' Texts of the message boxes answered by Closer; each job clears them first and appends them
    ''' to its result, so an unexpected message breaks the match.
    ''' </summary>
    Private ReadOnly Beskeder As New List(Of String)
    ''' <summary>The steps taken in a window of that type once it shows (the windows are modal).</summary>
    Private ReadOnly Trin As New Queue(Of Tuple(Of Type, Action(Of Form)))
    ''' <summary>
    ''' A Windows Forms timer ticks from whichever message loop runs, including a modal window's, so
    ''' it can act while a PerformClick is blocked.
    ''' </summary>
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Message boxes are answered OK and kept; the next step is taken in its window from that window's loop.</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        ' Copied to a list, since answering a box closes it and changes the open forms.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Only unanswered boxes are kept, so a box still open on the next tick is not counted
            ' twice.
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                Beskeder.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            ElseIf Trin.Count > 0 AndAlso f.GetType Is Trin.Peek.Item1 AndAlso f.Visible Then
                ' Dequeued before it runs, so a later tick cannot start the same step again.
                Dim t = Trin.Dequeue.Item2
                ' Posted so the step runs after this tick, from the window's own loop; a step that
                ' opens another modal window then waits inside it while the timer goes on.
                f.BeginInvoke(New Action(Sub() t(f)))
            End If
        Next
    End Sub

    Private Sub Naar(Vindue As Type, Handling As Action(Of Form))
        Trin.Enqueue(Tuple.Create(Vindue, Handling))
    End Sub

    Private Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return Vindue.Sql(q, {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray)
    End Function

    ''' <summary>
    ''' The Danish culture gives the dd-MM-yyyy dates the tests expect; errors on the window thread
    ''' go to Fejl, which Koer turns into the job's result.
    ''' </summary>
    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("WeekPlanRedigereTests", Key)
        Closer.Start()
        Try
            LogInd(Key)
            Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
            ' The Redigere items are read only once the plan window shows.
            Vent(Function() Application.OpenForms.OfType(Of Plan_new).Any(Function(x) x.Visible))
            Dim Menu = CType(Ctl(Aaben(Of Plan_new)(), "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems
            Koer(r, "Fjern", Function()
                                 Beskeder.Clear()
                                 Dim Liste = ""
                                 ' RedigerData first; Slet_Fra_Plan_class, which Slet_fra_plan
                                 ' opens from it, second.
                                 Naar(GetType(RedigerData), Sub(f)
                                                                Dim d = CType(f, RedigerData)
                                                                Hæv(d.Personale, "OnCellClick", New DataGridViewCellEventArgs(1, d.Personale.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("ID").Value) = "BO").Index))
                                                                ' Returns once the queued Slet step has closed the
                                                                ' removal window, so the list below shows the new
                                                                ' end.
                                                                d.Slet_fra_plan.PerformClick()
                                                                ' The first period's third column, its end date.
                                                                Liste = d.Ansat_Oversigt.Items(0).SubItems(2).Text
                                                                ' Button1 is the save, so Plan_Ansat is read after
                                                                ' it.
                                                                d.Button1.PerformClick()
                                                                d.Close()
                                                            End Sub)
                                 Naar(GetType(Slet_Fra_Plan_class), Sub(f) CType(Ctl(f, "Slet"), Button).PerformClick())
                                 Item(Menu, "Personale...").PerformClick()
                                 Return {Liste, Sql("SELECT Plan_Ansat FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'BO'").Rows(0)(0).ToString}.Concat(Beskeder).ToArray
                             End Function)
            Koer(r, "Kode", Function()
                                Beskeder.Clear()
                                ' The id of the code named Dag, which the rota line refers to as
                                ' {id}.
                                Dim Dag = Sql("SELECT Id1 FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND KoderNavn = 'Dag'").Rows(0)(0).ToString
                                ' A rota with Dag on its first day and the other six empty.
                                Sql("INSERT INTO WishRullePlan (Aplan, Lnogle, PlanType, NumberOfPersons, Persons, RuleName, Role, StartFromDate, r1) VALUES (1, @Lnogle, 'NorneTix', 1, '', '1:Spor 1:2;', 'False', 20240101, @r1)", New SqlParameter("@r1", "{" & Dag & "},,,,,,"))
                                Naar(GetType(Udrul_Admin), Sub(f)
                                                               Dim o As DataGridView = Ctl(f, "DataGridViewOversigt")
                                                               ' The click handler works on the current cell, so
                                                               ' the rota's Navn cell is made current first.
                                                               o.CurrentCell = o.Rows(0).Cells("Navn")
                                                               Hæv(o, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 10, 30, 0))
                                                               Dim g As DataGridView = Ctl(f, "DataGridView2")
                                                               g.CurrentCell = g(0, 0)
                                                               Hæv(g, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
                                                               ' The double-click on the first day opens the code
                                                               ' panel MTTKoderRetteDGV.
                                                               Hæv(g, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
                                                               Dim m As DataGridView = Ctl(f, "MTTKoderRetteDGV")
                                                               Skriv(m, 1, 0, "15:00")
                                                               Skriv(m, 2, 0, "23:00")
                                                               ' The grid's new row is the last, so one D line
                                                               ' gives index 1.
                                                               Dim Ny = m.RowCount - 1
                                                               Skriv(m, 1, Ny, "700")
                                                               Skriv(m, 2, Ny, "900")
                                                               Skriv(m, 3, Ny, "A")
                                                               ' GemKoder writes the panel back into the rota's r1.
                                                               CType(Ctl(f, "GemKoder"), Button).PerformClick()
                                                               f.Close()
                                                           End Sub)
                                Item(Menu, "Rulleplan...", "Rediger Rulleplaner...").PerformClick()
                                Return {Sql("SELECT r1 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)(0).ToString.Replace("{" & Dag & "}", "{dag}")}.Concat(Beskeder).ToArray
                            End Function)
            Koer(r, "Norm", Function()
                                Beskeder.Clear()
                                ' Two groups of plan 2 come first, so the plan's own group is not
                                ' the first row.
                                Sql("INSERT INTO Plan_Norm_Admin (Aplan, Lnogle, NormNavn) VALUES (2, @Lnogle, 'Anden'), (2, @Lnogle, 'Anden'), (1, @Lnogle, 'Dag')")
                                ' Kept as text, the form in which it is chosen in NormtidComboBox
                                ' and compared in the result.
                                Dim Gruppe = Sql("SELECT Id1 FROM Plan_Norm_Admin WHERE Aplan = 1 AND Lnogle = @Lnogle").Rows(0)(0).ToString
                                Naar(GetType(RedigerData), Sub(f)
                                                               Dim d = CType(f, RedigerData)
                                                               Hæv(d.Personale, "OnCellClick", New DataGridViewCellEventArgs(1, d.Personale.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("ID").Value) = "CARLA").Index))
                                                               d.Ansat_Oversigt.Items(0).Selected = True
                                                               ' Clicking the selected period loads it for editing
                                                               ' before the norm group is set.
                                                               Hæv(d.Ansat_Oversigt, "OnClick", EventArgs.Empty)
                                                               d.NormtidComboBox.SelectedItem = Gruppe
                                                               d.Opret_Ny_Periode_OK.PerformClick()
                                                               ' Opret_Ny_Periode_OK makes the period, Button1
                                                               ' saves it.
                                                               d.Button1.PerformClick()
                                                               d.Close()
                                                           End Sub)
                                Item(Menu, "Personale...").PerformClick()
                                ' Field 7 counting from zero of Plan_Ansat split on "|".
                                Return {Gruppe, Sql("SELECT Plan_Ansat FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'CARLA'").Rows(0)(0).ToString.Split("|"c)(7)}.Concat(Beskeder).ToArray
                            End Function)
            Koer(r, "Plustid", Function()
                                   Beskeder.Clear()
                                   ' EmployeeId 10003 gets a period ended yesterday and one ending
                                   ' today.
                                   Sql("INSERT INTO PlusTime (TopInstitutionId, InstitutionId, EmployeeId, DateFrom, DateTo, Percentage, SendToRuleEngine) VALUES ('', '110', 10003, @Jan, @Igaar, 10, 0), ('', '110', 10003, @Feb, @Idag, 20, 0)",
                                       New SqlParameter("@Jan", New Date(2024, 1, 1)), New SqlParameter("@Igaar", Today.AddDays(-1)), New SqlParameter("@Feb", New Date(2024, 2, 1)), New SqlParameter("@Idag", Today))
                                   Dim Perioder = ""
                                   Naar(GetType(RedigerData), Sub(f)
                                                                  Dim d = CType(f, RedigerData)
                                                                  Hæv(d.Personale, "OnCellClick", New DataGridViewCellEventArgs(1, d.Personale.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("ID").Value) = "CARLA").Index))
                                                                  Try
                                                                      ' Opens PlustidForm, which the next queued step
                                                                      ' reads; the Finally closes RedigerData even if this
                                                                      ' throws, so the menu click returns.
                                                                      Hæv(d.btnPlustid, "OnClick", EventArgs.Empty)
                                                                  Finally
                                                                      d.Close()
                                                                  End Try
                                                              End Sub)
                                   Naar(GetType(PlustidForm), Sub(f)
                                                                  Try
                                                                      Dim g As DataGridView = Ctl(f, "dgv")
                                                                      Perioder = String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells("TilDato").Value) & " " & CStr(x.Cells("Status").Value)))
                                                                  Finally
                                                                      ' Closed in the Finally so the Plustid click returns
                                                                      ' even when reading the grid fails.
                                                                      f.Close()
                                                                  End Try
                                                              End Sub)
                                   Item(Menu, "Personale...").PerformClick()
                                   Return {Perioder}.Concat(Beskeder).ToArray
                               End Function)
            Return r
        Finally
            Closer.Stop()
            ' Windows a failed step left open are disposed before the domain's result goes back.
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function
End Class
