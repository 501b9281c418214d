Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The plan's own tables edited in a grid whose new row is typed into: the overview's count rows, the
''' week plan's shift codes and big screen layouts, on the sample department under a random key in a
''' "GridsTests" database of its own, with anne logged in behind the licence. One run in an AppDomain of
''' its own (the program's config, the Danish culture) clicks through the jobs in turn.
''' </summary>
Public Class GridsTests
    Implements IClassFixture(Of JobRun(Of GridsJobs))

    Private ReadOnly Run As JobRun(Of GridsJobs)

    Public Sub New(r As JobRun(Of GridsJobs))
        Run = r
    End Sub

    ' The overview's "Avancerede optællinger...": a count row typed into the blank row is saved alone,
    ' and the overview counts anne on today's day shift in it.
    <Fact>
    Public Sub A_count_row_typed_in_is_saved_and_counted()
        Assert.Equal({"Dagvagter|1", "Dagvagter:1"}, Run.Job("Optaelling"))
    End Sub

    ' The week plan's Rediger › "Vagtkoder...": a code typed into the blank row is saved to the plan.
    <Fact>
    Public Sub A_shift_code_typed_in_is_saved()
        Assert.Equal({"Aften;BF ERSTAT;Dag;Fri;Nat", "Nat|||N|Nattevagt|1"}, Run.Job("Vagtkoder"))
    End Sub

    ' The week plan's Fil › "Storskærm": a layout typed into the blank row is saved, and at the next
    ' log-in Arbejdsplaner › Demoplan offers it.
    <Fact>
    Public Sub A_big_screen_layout_typed_in_is_offered()
        Assert.Equal({"Gangen|True|1", "Storskærm: Gangen"}, Run.Job("Storskaerm"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class GridsJobs
    Inherits Jobkoersel

    Private Key As String
    ''' <summary>What the user types into the open dialog's grid (column name, text), before Gem.</summary>
    Private Skrives As String(,)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    ''' <summary>
    ''' Message boxes are answered OK (the error box Annuller, "Vil du prøve igen?" Nej; a failed save is
    ''' noted); the dialog's grid gets the typed row in its last row, the blank one under the list, and Gem;
    ''' a dialog that Gem left open is closed.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                If Beskedtekst(f) = "Kan ikke kontakte database" AndAlso Not Fejl.Contains(Beskedtekst(f)) Then Fejl.Add(Beskedtekst(f))
                f.DialogResult = If(Beskedtekst(f).StartsWith("En uforventet fejl"), DialogResult.Cancel, If(Beskedtekst(f) = "Vil du prøve igen?", DialogResult.No, DialogResult.OK))
            ElseIf (TypeOf f Is Plan_Count_PeopleUI OrElse TypeOf f Is Vagtkoder OrElse TypeOf f Is Storskærm) AndAlso f.Tag IsNot Nothing AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.GetType.Name = "MessageBoxForm") Then
                ' A Gem that failed with an error left the dialog open.
                f.Close()
            ElseIf (TypeOf f Is Plan_Count_PeopleUI OrElse TypeOf f Is Vagtkoder OrElse TypeOf f Is Storskærm) AndAlso Skrives IsNot Nothing AndAlso f.Visible Then
                Dim s = Skrives
                Skrives = Nothing
                Dim g = f.Controls.OfType(Of DataGridView).First
                Dim i = g.Rows.Count - 1
                Try
                    For c = 0 To s.GetLength(0) - 1
                        Skriv(g, g.Columns(s(c, 0)).Index, i, s(c, 1), 300)
                    Next
                    ' On to the blank row under it.
                    g.CurrentCell = g(g.Columns(s(0, 0)).Index, g.Rows.Count - 1)
                    Vent(300)
                Catch ex As Exception
                    ' Noted here: an error out of the tick stops Mono's timer.
                    Fejl.Add(ex.Message)
                End Try
                ' Gem after this tick, so that the next ticks answer its message boxes.
                f.Tag = "Gem"
                f.BeginInvoke(New Action(AddressOf f.Controls.OfType(Of Button).First.PerformClick))
            End If
        Next
    End Sub

    Private Function Tabel(q As String) As String
        Return String.Join(";", Sql(q, New SqlParameter("@Lnogle", Key)).Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray)))
    End Function

    ''' <summary>Nyheder's Redigere › Demoplan › item (Demoplan for the week plan, Oversigt for the overview).</summary>
    Private Shared Sub Aabn(Navn As String)
        Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", Navn).PerformClick()
        Vent(1500)
    End Sub

    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("GridsTests", Key)
        ' Anne on today's day shift.
        Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) SELECT @Lnogle, 1, @Dato, '[' + CAST(UserID AS nvarchar) + ']', '', '', '', '' FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'ANNE'", New SqlParameter("@Lnogle", Key), New SqlParameter("@Dato", DatoHelper.datotodate(Today)))
        Closer.Start()
        Try
            LogInd(Key)
            Koer(r, "Optaelling", Function()
                                      Aabn("Oversigt")
                                      Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
                                      Vent(Function() f.DataGridView1.RowCount > 0)
                                      Dim h = f.DataGridView1.GetCellDisplayRectangle(-1, 0, False)
                                      Hæv(f.DataGridView1, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, h.X + 5, h.Y + 5, 0))
                                      Skrives = {{"Name", "Dagvagter"}, {"Functions", "1"}}
                                      Dim Menu As ContextMenuStrip = Plan_new_OversigtLon.contextMenuForColumn1
                                      Menu.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = "Avancerede optællinger...").PerformClick()
                                      Vent(500)
                                      Dim Idag = (Today - DatoHelper.FindFirstDateInWeek(Today)).Days
                                      Return {Tabel("SELECT Name, Functions FROM PlanOversigtCount WHERE Lnogle = @Lnogle ORDER BY Id1"),
                                              String.Join("|", f.DataGridView2.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.HeaderCell.Value) & ":" & CStr(x.Cells(Idag).Tag)))}
                                  End Function)
            Aabn("Demoplan")
            Dim p = NORNETIX.My.MyProject.Forms.Plan_new
            Koer(r, "Vagtkoder", Function()
                                     Skrives = {{"KoderNavn", "Nat"}, {"Koder", "||N"}, {"Tekst", "Nattevagt"}}
                                     Item(p.MenuStrip1.Items, "Rediger", "Vagtkoder...").PerformClick()
                                     Return {Tabel("SELECT KoderNavn FROM Ugeplan_Koder WHERE Lnogle = @Lnogle ORDER BY KoderNavn"),
                                             Tabel("SELECT KoderNavn, Koder, Tekst, Aplan FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Tekst = 'Nattevagt'")}
                                 End Function)
            Koer(r, "Storskaerm", Function()
                                      Skrives = {{"PlanName", "Gangen"}}
                                      Item(p.MenuStrip1.Items, "Fil", "Storskærm").PerformClick()
                                      Dim Gemt = Tabel("SELECT PlanName, Active, Aplan FROM ShowLayoutAdmin WHERE Lnogle = @Lnogle")
                                      ' The next log-in builds the plan menus anew.
                                      For Each f In Application.OpenForms.Cast(Of Form).ToList
                                          f.Dispose()
                                      Next
                                      LogInd(Key)
                                      Dim a As MenuStrip = Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "ArbejdsplanerMenu")
                                      Return {Gemt}.Concat(Item(a.Items, "Demoplan").DropDownItems.Cast(Of ToolStripItem).Select(Function(x) x.Text).Where(Function(x) x.StartsWith("Storskærm"))).ToArray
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
