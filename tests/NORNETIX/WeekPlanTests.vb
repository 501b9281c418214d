Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The week plan's menus, the read view's calendar and the local backup, on the sample department loaded
''' under a random key into a "WeekPlanTests" database of its own in the stand-in, behind the licence, with anne logged in.
''' One run in an AppDomain of its own (the program's config, the Danish culture) clicks through the jobs
''' in turn; each test checks the result of one job.
''' </summary>
Public Class WeekPlanTests
    Implements IClassFixture(Of JobRun(Of WeekPlanJobs))

    Private ReadOnly Run As JobRun(Of WeekPlanJobs)

    Public Sub New(r As JobRun(Of WeekPlanJobs))
        Run = r
    End Sub

    ' Closed with "Luk" right after an edit, the window leaves no timer to write to a new default
    ' instance: no error and no Plan_new left.
    <Fact>
    Public Sub Closing_the_week_plan_leaves_the_program_running()
        Assert.Equal({""}, Run.Job("Luk"))
    End Sub

    ' "Se log for fordeling" (no Tag) shows the whole plan's log, with the cell typed in.
    <Fact>
    Public Sub Se_log_for_fordeling_shows_the_plans_log()
        Assert.Equal({"Dagvagt|ANNE"}, Run.Job("Log"))
    End Sub

    ' Lokaleplan › Oversigt opens the room overview.
    <Fact>
    Public Sub Lokaleplan_Oversigt_opens_the_room_overview()
        Assert.Equal({"Oversigt"}, Run.Job("Lokaleplan"))
    End Sub

    ' The print options closed with their X print nothing and throw nothing.
    <Fact>
    Public Sub Print_options_closed_with_X_print_nothing()
        Assert.Equal({"PrintOptions"}, Run.Job("PrintX"))
    End Sub

    ' "Se plan for 'ANNE'" on her cell shows her functions around the week on the sample data (its
    ' open-ended employment must leave a day after its end for the norm lookup).
    <Fact>
    Public Sub Se_plan_for_a_person_shows_her_week()
        Assert.Equal({"Plan for 'ANNE'", "Dagvagt||Dagvagt||||"}, Run.Job("SePlan"))
    End Sub

    ' The "Fordel" button names the function of the current row.
    <Fact>
    Public Sub Fordel_follows_the_current_row()
        Assert.Equal({"Aftenvagt", "Dagvagt"}, Run.Job("Fordel"))
    End Sub

    ' Vagt... › Timeoversigt opens the hour distribution with the plan's functions to choose.
    <Fact>
    Public Sub Timeoversigt_opens_the_hours_of_the_plan()
        Assert.Equal({"Time fordeling", "Dagvagt,Aftenvagt"}, Run.Job("Timeoversigt"))
    End Sub

    ' The sample plan turns on its own parts: Plan_new's Autoplan and card check-in, Nyheder's "Tjek ind/ud".
    <Fact>
    Public Sub The_sample_plan_shows_auto_plan_and_check_in()
        Assert.Equal({"True|True|True"}, Run.Job("Dele"))
    End Sub

    ' The read view's "Print 'Kalender'" shows the user's shift under its own date.
    <Fact>
    Public Sub Kalender_shows_the_shift_in_its_week()
        Assert.Equal({DatoHelper.FindFirstDateInWeek(Today).AddDays(2).ToString("dd-MM-yyyy") & "=Demoplan: Dagvagt"}, Run.Job("Kalender"))
    End Sub

    ' Saving one's own data writes the local copies, and "Se tidligere planer" shows the week from them.
    <Fact>
    Public Sub Se_tidligere_planer_shows_the_week_kept_on_this_PC()
        Assert.Equal({"Dagvagt|ANNE||CARLA||||", "Aftenvagt|BO|BO|||||"}, Run.Job("Backup"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class WeekPlanJobs
    Inherits Jobkoersel

    Private Key As String
    Private ReadOnly Vist As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Message boxes are answered OK; dialogs the jobs open are closed with their X and noted.</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is MTTKoder_indsat OrElse TypeOf f Is RedigerData OrElse TypeOf f Is PrintOptions OrElse f.GetType.Name = "DialogForm" Then
                Vist.Add(f.GetType.Name)
                f.Close()
            End If
        Next
    End Sub

    Private Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "WeekPlanTests", {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray), DataSet).Tables("T")
    End Function

    Private Shared Function Rows(g As DataGridView) As String()
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray
    End Function

    ''' <summary>A right-click on a day cell, with the pointer on it, as the grid's menu reads it.</summary>
    Private Shared Sub HoejreKlik(g As DataGridView, c As Integer, r As Integer)
        Dim rc = g.GetCellDisplayRectangle(c, r, False)
        Dim pt As New Drawing.Point(rc.X + 5, rc.Y + 5)
        Cursor.Position = g.PointToScreen(pt)
        For Each ev In {"OnMouseMove", "OnMouseClick"}
            g.GetType.GetMethod(ev, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(g, {New MouseEventArgs(If(ev = "OnMouseMove", MouseButtons.None, MouseButtons.Right), 1, pt.X, pt.Y, 0)})
        Next
    End Sub

    ''' <summary>Types into a day cell as the user does.</summary>
    Private Shared Function Skriv(g As DataGridView, c As Integer, r As Integer, Tekst As String, Optional ms As Integer = 1000) As String()
        g.CurrentCell = g(c, r)
        g.BeginEdit(True)
        g.EditingControl.Text = Tekst
        g.EndEdit()
        Vent(ms)
        Return {}
    End Function

    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("WeekPlanTests", Key)
        Sql("UPDATE Admin_afd SET ExchangeAppointmentShow = 'False', UserCodeDBFromDate = '20000101' WHERE Lnogle = @Lnogle")
        Dim Id1 = Sql("SELECT UserID, id FROM Bruger_planer WHERE Lnogle = @Lnogle").Rows.Cast(Of DataRow).ToDictionary(Function(x) x("id").ToString, Function(x) x("UserID").ToString)
        ' This week, with anne on Wednesday's day shift and a saved text of Monday's week for the backup.
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger, Ugeplantxt) VALUES (@Lnogle, 1, @Dato, @r1, '', '', '', '', @Txt)", New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))),
                New SqlParameter("@r1", If(d = 2, "[" & Id1("ANNE") & "]", "")), New SqlParameter("@Txt", If(d = 0, DatoHelper.Date2Weeknumber(Mandag) & ";;Dagvagt;ANNE;;CARLA;;;;;Aftenvagt;BO;BO;;;;;;", "")))
        Next
        Dim Backup = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Nornetix", "HOStemp", "Planertxt")
        If Directory.Exists(Backup) Then Directory.Delete(Backup, True)
        Closer.Start()
        Try
            LogInd(Key)
            Dim n = NORNETIX.My.MyProject.Forms.Nyheder
            Koer(r, "Kalender", Function()
                                    Item(CType(Ctl(n, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
                                    Vent(1500)
                                    CType(Ctl(NORNETIX.My.MyProject.Forms.Planread1_new, "PrintPersonligPlanToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                    Vent(1000)
                                    Dim g = Aaben(Of PlanPersonlig).Monthview
                                    Return Enumerable.Range(0, g.RowCount \ 2).SelectMany(Function(w) Enumerable.Range(1, 7).Where(Function(c) CStr(g(c, w * 2 + 1).Value) <> "").Select(Function(c) CStr(g(c, w * 2).Value) & "=" & CStr(g(c, w * 2 + 1).Value).Replace(vbCrLf, "").Trim)).ToArray
                                End Function)
            Item(CType(Ctl(n, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
            Vent(1500)
            Dim p = NORNETIX.My.MyProject.Forms.Plan_new
            Dim Grid As DataGridView = Ctl(p, "DataGridView1")
            Koer(r, "Backup", Function()
                                  CType(Ctl(n, "EgneDataToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                  CType(Ctl(p, "SeTidligerePlanerToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                  Vent(500)
                                  Return Rows(Ctl(Aaben(Of Planreadbackup), "DataGridView1"))
                              End Function)
            Koer(r, "Dele", Function() {CType(Ctl(p, "AutoplanToolStripMenuItem"), ToolStripItem).Available & "|" & CType(Ctl(p, "CheckPersonaleIndToolStripMenuItem"), ToolStripItem).Available & "|" &
                                        Item(n.ArbejdsplanerMenu.Items, "Demoplan").DropDownItems.OfType(Of ToolStripItem).Any(Function(x) x.Text = "Tjek ind/ud")})
            Koer(r, "Skriv", Function() Skriv(Grid, 1, 0, "ANNE"))
            Koer(r, "Fordel", Function()
                                  Grid.CurrentCell = Grid(3, 1)
                                  Dim a = CType(Ctl(p, "Fordelknap"), Control).Text.Trim
                                  Grid.CurrentCell = Grid(1, 0)
                                  Return {a, CType(Ctl(p, "Fordelknap"), Control).Text.Trim}
                              End Function)
            Koer(r, "Log", Function()
                               CType(Ctl(p, "SeLogForFordelingToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                               Vent(500)
                               Return Aaben(Of LogForm).Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(2).Value) & "|" & CStr(x.Cells(3).Value)).ToArray
                           End Function)
            Koer(r, "SePlan", Function()
                                  HoejreKlik(Grid, 1, 0)
                                  CType(Ctl(p, "contextMenuForColumn2"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Se plan for 'ANNE'").PerformClick()
                                  Vent(1000)
                                  Dim f = Aaben(Of ShowPlanForUser)()
                                  Dim g As DataGridView = Ctl(f, "DataGridView1")
                                  Return {f.Text, String.Join("|", Enumerable.Range(7, 7).Select(Function(c) CStr(g(c, g.RowCount - 2).Value)))}
                              End Function)
            Koer(r, "Lokaleplan", Function()
                                      CType(Ctl(p, "OversigtToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                      Vent(500)
                                      Return Application.OpenForms.OfType(Of Oversigt).Select(Function(x) x.Name).ToArray
                                  End Function)
            Koer(r, "PrintX", Function()
                                  Vist.Clear()
                                  CType(Ctl(p, "PrintDenneUgeToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                  Vent(500)
                                  Return Vist.ToArray
                              End Function)
            Koer(r, "Timeoversigt", Function()
                                        CType(Ctl(p, "TimeoversigtToolStripMenuItem1"), ToolStripMenuItem).PerformClick()
                                        Vent(500)
                                        Dim t = Aaben(Of Plan_New_TimeLine)()
                                        Dim Liste As CheckedListBox = Ctl(t, "CheckedListBox1")
                                        Return {t.Text, String.Join(",", Liste.Items.Cast(Of Object).Select(Function(x) Liste.GetItemText(x).Trim))}
                                    End Function)
            Koer(r, "Luk", Function()
                               Skriv(Grid, 3, 1, "BO", 0)
                               CType(Ctl(p, "LukToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                               Vent(1500)
                               Return {String.Join(",", Application.OpenForms.OfType(Of Plan_new).Select(Function(x) x.Name))}
                           End Function)
            Return r
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function
End Class
