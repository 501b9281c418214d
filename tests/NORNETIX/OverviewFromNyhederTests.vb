Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The plan overview opened from Nyheder's Redigere › Demoplan › Oversigt after anne's log-in behind the
''' licence, on the sample department under a random key in an "OverviewFromNyhederTests" database of its own:
''' the plan's settings, its count rows and its own staff order. One run in an AppDomain of its own (the
''' program's config, the Danish culture) clicks through the jobs in turn; each test checks one job.
''' </summary>
Public Class OverviewFromNyhederTests
    Implements IClassFixture(Of JobRun(Of OverviewFromNyhederJobs))

    Private ReadOnly Run As JobRun(Of OverviewFromNyhederJobs)

    Public Sub New(r As JobRun(Of OverviewFromNyhederJobs))
        Run = r
    End Sub

    ' For the plan's planner Rediger › Plan rediger › "Generelt..." shows and opens the plan's settings.
    <Fact>
    Public Sub Generelt_opens_the_plans_settings()
        Assert.Equal({"True", "AdminrumOversigt"}, Run.Job("Generelt"))
    End Sub

    ' The plan's count row shows under the staff with today's count; changed in "Avancerede
    ' optællinger..." and saved, it counts the day shift alone; "Vis optælling nederst" hides it.
    <Fact>
    Public Sub The_count_rows_show_their_counts()
        Assert.Equal({"Alle:2", "Dagvagter:1", "False"}, Run.Job("Optaelling"))
    End Sub

    ' With "Sorter efter opsætning" ticked the staff follow the order saved in "Sorter rækkefølge".
    <Fact>
    Public Sub Sorter_efter_opsaetning_shows_the_saved_order()
        Assert.Equal({"ANNE|BO|CARLA", "CARLA|BO|ANNE"}, Run.Job("Sorter"))
    End Sub

    ' On the day the week plan joins anne and bo in the day shift ("[anne],[bo]") anne's line shows
    ' the function alone, without the "," that joins bo.
    <Fact>
    Public Sub Two_in_one_function_show_no_comma()
        Assert.Equal({"Dagvagt"}, Run.Job("Delt"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class OverviewFromNyhederJobs
    Inherits Jobkoersel

    Private Key As String
    Private ReadOnly Vist As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    ''' <summary>
    ''' Message boxes are answered OK (the error box Annuller, "Vil du prøve igen?" Nej); in the count
    ''' window the first row becomes "Dagvagter" counting function 1 and is saved; the sort window gets
    ''' CARLA, BO, ANNE as its order and is saved; the settings are noted and closed.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                ' The program's error box: Annuller carries on; a failed save is not tried again.
                f.DialogResult = If(Beskedtekst(f).StartsWith("En uforventet fejl"), DialogResult.Cancel, If(Beskedtekst(f) = "Vil du prøve igen?", DialogResult.No, DialogResult.OK))
            ElseIf TypeOf f Is Plan_Count_PeopleUI AndAlso f.Tag Is Nothing AndAlso f.Visible Then
                f.Tag = "set"
                Dim g = f.Controls.OfType(Of DataGridView).First
                Skriv(g, g.Columns("Name").Index, 0, "Dagvagter", 100)
                Skriv(g, g.Columns("Functions").Index, 0, "1", 100)
                ' Gem after this tick, so that the next ticks answer its message boxes.
                f.BeginInvoke(New Action(AddressOf f.Controls.OfType(Of Button).First.PerformClick))
            ElseIf TypeOf f Is Plan_new_Oversigt_sort AndAlso f.Tag Is Nothing AndAlso f.Visible Then
                f.Tag = "set"
                Dim g = CType(f, Plan_new_Oversigt_sort).ClassFastDataGridView1
                For Each s In {"CARLA|10", "BO|20", "ANNE|30"}
                    Skriv(g, g.Columns("Nr").Index, g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Initial").Value) = s.Split("|"c)(0)).Index, s.Split("|"c)(1), 100)
                Next
                CType(f, Plan_new_Oversigt_sort).Button1.PerformClick()
            ElseIf TypeOf f Is AdminrumOversigt AndAlso f.Created AndAlso f.Visible Then
                ' Created: Mono waits for the window's mapping until then, and a close before it hangs.
                If Not Vist.Contains(f.GetType.Name) Then Vist.Add(f.GetType.Name)
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Nyheder's Redigere › Demoplan › Oversigt; the overview once it has its staff.</summary>
    Private Shared Function Oversigt() As Plan_new_OversigtLon
        Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Oversigt").PerformClick()
        Vent(Function() Application.OpenForms.OfType(Of Plan_new_OversigtLon).Any(Function(x) x.DataGridView1.RowCount > 0))
        Vent(500)
        Return NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
    End Function

    ''' <summary>The count rows under the staff: name and today's count.</summary>
    Private Shared Function Optalt(f As Plan_new_OversigtLon) As String
        Dim Idag = (Today - DatoHelper.FindFirstDateInWeek(Today)).Days
        Return String.Join("|", f.DataGridView2.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.HeaderCell.Value) & ":" & CStr(r.Cells(Idag).Tag)))
    End Function

    ''' <summary>The staff's initials in the overview's order.</summary>
    Private Shared Function Personale(f As Plan_new_OversigtLon) As String
        Return String.Join("|", Enumerable.Range(0, f.DataGridView1.RowCount \ 3).Select(Function(i) CStr(f.DataGridView1.Rows(i * 3).HeaderCell.Value).Split(" "c)(0)))
    End Function

    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("OverviewFromNyhederTests", Key)
        ' This week, with anne on the day shift and bo on the evening shift every day (on a day not today
        ' bo on the day shift too), and a count row of the plan's people in all functions.
        Dim Id1 = Sql("SELECT UserID, id FROM Bruger_planer WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows.Cast(Of DataRow).ToDictionary(Function(x) x("id").ToString, Function(x) x("UserID").ToString)
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        Dim Delt = If(Today = Mandag, 1, 0)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) VALUES (@Lnogle, 1, @Dato, @r1, @r2, '', '', '')", New SqlParameter("@Lnogle", Key), New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))), New SqlParameter("@r1", "[" & Id1("ANNE") & "]" & If(d = Delt, ",[" & Id1("BO") & "]", "")), New SqlParameter("@r2", "[" & Id1("BO") & "]"))
        Next
        Sql("INSERT INTO PlanOversigtCount (Lnogle, Aplan, Name, Pages, Functions, Groups, OrderBy, DateFrom, DateTo) VALUES (@Lnogle, 1, 'Alle', 'Ugeplan,Oversigt', '', '', '1', 20240101, 30000101)", New SqlParameter("@Lnogle", Key))
        Closer.Start()
        Try
            LogInd(Key)
            Koer(r, "Optaelling", Function()
                                      Dim f = Oversigt()
                                      Dim Foer = Optalt(f)
                                      Dim g = f.DataGridView1
                                      Dim h = g.GetCellDisplayRectangle(-1, 0, False)
                                      Hæv(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, h.X + 5, h.Y + 5, 0))
                                      Dim Menu As ContextMenuStrip = Plan_new_OversigtLon.contextMenuForColumn1
                                      Menu.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Avancerede optællinger...").PerformClick()
                                      Vent(500)
                                      Dim Efter = Optalt(f)
                                      Hæv(f.VisOptaelling, "OnClick", EventArgs.Empty)
                                      Return {Foer, Efter, f.DataGridView2.Visible.ToString}
                                  End Function)
            Koer(r, "Sorter", Function()
                                  Dim f = Oversigt()
                                  f.SorterRækkefølgeToolStripMenuItem.PerformClick()
                                  Vent(500)
                                  Dim Foer = Personale(f)
                                  Hæv(f.SorterChecked, "OnClick", EventArgs.Empty)
                                  Vent(500)
                                  Return {Foer, Personale(f)}
                              End Function)
            Koer(r, "Generelt", Function()
                                    Dim f = Oversigt()
                                    Dim Vises = f.GenereltToolStripMenuItem.Available.ToString
                                    f.GenereltToolStripMenuItem.PerformClick()
                                    Vent(Function() Vist.Any)
                                    ' The settings' load stops at the licence service's refusal.
                                    Fejl.Remove("Ingen licens")
                                    Return {Vises}.Concat(Vist).ToArray
                                End Function)
            Koer(r, "Delt", Function()
                                Dim f = Oversigt()
                                Return {CStr(f.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Value).StartsWith("ANNE")).Cells(Delt).Value)}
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
