Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The week plan's Rediger › "Slet alle felter" and Hjælp › Hastighedstest on the sample department, behind the
''' licence, with anne logged in: she opens Demoplan (a load the speed test times), types ANNE into this Monday's
''' day shift, empties the week, and opens the plan again once it has a count row.
''' </summary>
Public Class WeekPlanClearTimingTests
    Implements IClassFixture(Of JobRun(Of WeekPlanClearTimingJobs))

    Private ReadOnly Run As JobRun(Of WeekPlanClearTimingJobs)

    Public Sub New(r As JobRun(Of WeekPlanClearTimingJobs))
        Run = r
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
Public Class WeekPlanClearTimingJobs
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

    Public Function Alle(Key As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("WeekPlanClearTimingTests", Key)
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
            Koer(r, "Hastighed", Hastighed)
            Koer(r, "Slet", Function()
                                Skriv(CType(Ctl(p, "DataGridView1"), DataGridView), 1, 0, "ANNE", 1500)
                                CType(Ctl(p, "SletAlleFelterToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                Vent(1500)
                                CType(Ctl(n, "EgneDataToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                CType(Ctl(p, "SeTidligerePlanerToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                                Dim g As DataGridView = Ctl(Aaben(Of Planreadbackup), "DataGridView1")
                                Return g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray
                            End Function)
            Koer(r, "Antal", Function()
                                 Aaben(Of HastighedsTest).Close()
                                 Sql("INSERT INTO PlanOversigtCount (Aplan, DateFrom, DateTo, Functions, Groups, Lnogle, Name, OrderBy, Pages) VALUES (1, 20000101, 29991231, '', '', @Lnogle, 'Antal', '1', 'Ugeplan')", New SqlClient.SqlParameter("@Lnogle", Key))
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
