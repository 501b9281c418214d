Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The week plan's log, local backup, "Slet alle felter" and speed test and the read views' calendar on the sample
''' department, loaded under a random key into a database of its own, behind the licence, with anne logged in. She
''' opens Demoplan (a load the speed test times), types ANNE into this Monday's day shift and BO into Tuesday's, each
''' with the day code 7-15, empties the week at last, and opens the plan again once it has a count row.
''' </summary>
Public Class TypedWeekTests
    Implements IClassFixture(Of JobRun(Of TypedWeekJobs))

    Private ReadOnly Run As JobRun(Of TypedWeekJobs)

    Public Sub New(r As JobRun(Of TypedWeekJobs))
        Run = r
    End Sub

    ' "Se log for fordeling" has a line for each person placed, made by the user; "Se log for 'BO'" shows his only.
    <Fact>
    Public Sub The_log_names_the_people_placed()
        Assert.Equal({"Dagvagt|ANNE|Anne Andersen", "Dagvagt|BO|Anne Andersen", "BO: Dagvagt|BO|Anne Andersen"}, Run.Job("Log"))
    End Sub

    ' A week made by typing is kept in the local backup that "Se tidligere planer" shows.
    <Fact>
    Public Sub Se_tidligere_planer_shows_the_week_typed()
        Assert.Equal({"Dagvagt |ANNE|BO|||||", "Aftenvagt |||||||"}, Run.Job("Backup"))
    End Sub

    ' The read view's "Print 'Kalender'" shows the times and code of the shift, which are kept in User_Codes.
    <Fact>
    Public Sub Kalender_shows_the_code_of_the_shift()
        Assert.Equal({DatoHelper.FindFirstDateInWeek(Today).ToString("dd-MM-yyyy") & "=Demoplan: Dagvagt |07:00-15:00 D"}, Run.Job("Kalender"))
    End Sub

    ' After "Slet alle felter" the week's text is written again, so "Se tidligere planer" shows no one.
    <Fact>
    Public Sub Se_tidligere_planer_shows_no_one_after_Slet_alle_felter()
        Assert.Equal({"Dagvagt |||||||", "Aftenvagt |||||||"}, Run.Job("Slet"))
    End Sub

    ' The plan's load leaves a row with its timings: the window's (Ugeplan) and the working rules' (WR).
    <Fact>
    Public Sub Hastighedstest_lists_the_load_with_its_timings()
        Assert.Contains("Plan_new|tid||tid|", Run.Job("Hastighed"))
    End Sub

    ' A plan with a count row leaves its row too, with the head count's timing (A) beside the window's and the rules'.
    <Fact>
    Public Sub Hastighedstest_lists_the_load_of_a_plan_with_count_rows_with_its_head_count_timing()
        Assert.Contains("Plan_new|tid||tid|tid", Run.Job("Antal"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class TypedWeekJobs
    Inherits Jobkoersel

    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>"Vil du slette hele ugens plan?" is answered Yes, other message boxes OK, the code window gets the day code 7-15 and own data are closed.</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                f.DialogResult = If(Beskedtekst(f).StartsWith("Vil du slette"), DialogResult.Yes, DialogResult.OK)
            ElseIf TypeOf f Is MTTKoder_indsat AndAlso f.Tag Is Nothing Then
                f.Tag = "D"
                Kode(CType(f, MTTKoder_indsat), "D|07:00|15:00")
            ElseIf TypeOf f Is RedigerData Then
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>The lines of the log window, "Funktion|Medarbejder|Af"; the window is closed.</summary>
    Private Shared Function Log() As String()
        Dim f = Aaben(Of LogForm)()
        Dim Linjer = f.Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(2).Value) & "|" & CStr(x.Cells(3).Value) & "|" & CStr(x.Cells(5).Value)).ToArray
        f.Close()
        Vent(300)
        Return Linjer
    End Function

    Public Function Alle(Key As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("TypedWeekTests", Key)
        Dim Backup = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Nornetix", "HOStemp", "Planertxt")
        If Directory.Exists(Backup) Then Directory.Delete(Backup, True)
        Closer.Start()
        Try
            LogInd(Key)
            Dim n = NORNETIX.My.MyProject.Forms.Nyheder
            Item(CType(Ctl(n, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
            Vent(1500)
            Dim p = NORNETIX.My.MyProject.Forms.Plan_new
            ' Hjælp › Hastighedstest of the open plan: its rows as "form|" and "tid" for each timing filled.
            Dim Hastighed = Function() As String()
                                CType(Ctl(NORNETIX.My.MyProject.Forms.Plan_new, "HastighedstestToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                Dim g = Aaben(Of HastighedsTest).Controls.OfType(Of DataGridView).First
                                Vent(Function() g.Rows.Count > 0)
                                Dim Tid = Function(x As DataGridViewRow, c As String) If(CStr(x.Cells(c).Value) <> "", "tid", "")
                                Return g.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells("Form").Value) & "|" & Tid(x, "LoadForm") & "|" & Tid(x, "LoadNorm") & "|" & Tid(x, "LoadWorkRules") & "|" & Tid(x, "LoadAvCount")).ToArray
                            End Function
            ' Before any cell is typed, whose save would time the load anew.
            Koer(r, "Hastighed", Hastighed)
            Dim Grid As DataGridView = Ctl(p, "DataGridView1")
            Skriv(Grid, 1, 0, "ANNE", 1500)
            Skriv(Grid, 3, 0, "BO", 1500)
            Koer(r, "Log", Function()
                               CType(Ctl(p, "SeLogForFordelingToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                               Dim Linjer = Log()
                               ' A right-click on BO's cell with the pointer on it, as the grid's menu reads it.
                               Dim rc = Grid.GetCellDisplayRectangle(3, 0, False)
                               Cursor.Position = Grid.PointToScreen(New Drawing.Point(rc.X + 5, rc.Y + 5))
                               Hæv(Grid, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, rc.X + 5, rc.Y + 5, 0))
                               Hæv(Grid, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, rc.X + 5, rc.Y + 5, 0))
                               CType(Ctl(p, "contextMenuForColumn2"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Se log for 'BO'").PerformClick()
                               Return Linjer.Concat(Log().Select(Function(x) "BO: " & x)).ToArray
                           End Function)
            ' Egne data, then "Se tidligere planer": the backup's week, a row a function.
            Dim Tidligere = Function() As String()
                                CType(Ctl(n, "EgneDataToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                CType(Ctl(p, "SeTidligerePlanerToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                Vent(500)
                                Dim b = Aaben(Of Planreadbackup)
                                Dim g As DataGridView = Ctl(b, "DataGridView1")
                                Dim Uge = g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray
                                b.Close()
                                Return Uge
                            End Function
            Koer(r, "Backup", Tidligere)
            Koer(r, "Kalender", Function()
                                    Item(CType(Ctl(n, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
                                    Vent(1500)
                                    CType(Ctl(NORNETIX.My.MyProject.Forms.Planread1_new, "PrintPersonligPlanToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                    Dim g = Aaben(Of PlanPersonlig).Monthview
                                    Return Enumerable.Range(0, g.RowCount \ 2).SelectMany(Function(w) Enumerable.Range(1, 7).Where(Function(c) CStr(g(c, w * 2 + 1).Value) <> "").Select(Function(c) CStr(g(c, w * 2).Value) & "=" & CStr(g(c, w * 2 + 1).Value).Replace(vbCrLf, "|").Trim("|"c))).ToArray
                                End Function)
            Koer(r, "Slet", Function()
                                CType(Ctl(p, "SletAlleFelterToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                Vent(1500)
                                Return Tidligere()
                            End Function)
            Koer(r, "Antal", Function()
                                 Aaben(Of HastighedsTest).Close()
                                 Sql("INSERT INTO PlanOversigtCount (Aplan, DateFrom, DateTo, Functions, Groups, Lnogle, Name, OrderBy, Pages) VALUES (1, 20000101, 29991231, '', '', @Lnogle, 'Antal', '1', 'Ugeplan')", New SqlParameter("@Lnogle", Key))
                                 Item(CType(Ctl(n, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
                                 Vent(Function() Sql("SELECT Id1 FROM HastigshedsTest WHERE LoadAvCount <> ''").Rows.Count > 0)
                                 Return Hastighed()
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
