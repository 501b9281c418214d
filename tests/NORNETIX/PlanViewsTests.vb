Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The read-only plan view (Planread1_new) of the sample plan, which the test lets staff change
''' ([Plan].ChangeOnReadonlyPlan, which no window sets), under a key of its own, behind the licence, bo logged in.
''' </summary>
Public Class PlanViewsTests

    ' Bo's right-click on Monday's day shift offers "Indsæt mig", which puts him into the cell beside anne and logs it;
    ' the next right-click offers "Fjern mig", which takes him out and logs that.
    <Fact>
    Public Sub Indsaet_mig_and_Fjern_mig_put_bo_into_and_out_of_the_day_shift()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Indsæt mig: [ANNE],[BO]|BO +(Indsat fra læseplan) 1", "Fjern mig: [ANNE]|BO +(Indsat fra læseplan) 1|BO -(Fjernet fra læseplan) 1"},
                     CType(StandIn.InDomain(GetType(PlanViewsJobs), "NorneTix.exe.config", "Mig", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub

    ' The codes view (F1) printed with every day but Friday, the printer dialog closed: no error, and its
    ' seven day columns are shown again.
    <Fact>
    Public Sub Printing_the_codes_view_without_Friday_keeps_its_days()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Mandag,Tirsdag,Onsdag,Torsdag,Fredag,Lørdag,Søndag"},
                     CType(StandIn.InDomain(GetType(PlanViewsJobs), "NorneTix.exe.config", "Udskriv", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain: message boxes are noted and closed.</summary>
Public Class PlanViewsJobs
    Inherits MarshalByRefObject

    Private ReadOnly Fejl As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
            Fejl.Add("Besked: " & Beskedtekst(f))
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Function Mig(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PlanViewsTests", k)
        Dim Mandag = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today))
        Sql("UPDATE [Plan] SET ChangeOnReadonlyPlan = 'True' WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", k))
        Sql("UPDATE Bruger_a SET Pass = @Pass WHERE Bruger = 'bo'", New SqlParameter("@Pass", Encoder.Encodetext("hemmelig")))
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) SELECT @Lnogle, 1, @Dato, '[' + CAST(Id1 AS nvarchar) + ']', '', '', '', '' FROM Bruger_a WHERE Bruger = 'anne'",
                New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today).AddDays(d))))
        Next
        Dim Navn = Sql("SELECT Id1, Bruger FROM Bruger_a").Rows.Cast(Of DataRow).ToDictionary(Function(x) x("Id1").ToString, Function(x) x("Bruger").ToString.ToUpper)
        Dim Navne = Function(s As String) Navn.Aggregate(s, Function(t, n) t.Replace("[" & n.Key & "]", "[" & n.Value & "]"))
        Closer.Start()
        Dim r As New List(Of String)
        Try
            LogInd(k, "bo")
            Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
            Dim v = NORNETIX.My.MyProject.Forms.Planread1_new
            Dim Grid As DataGridView = Ctl(v, "DataGridView1")
            Vent(Function() Grid.Rows.Count > 0 AndAlso CStr(Grid(1, 0).Value) <> "")
            ' The log-in's message here (the SOAP stand-in has no user-code database) is not the view's.
            Fejl.Clear()
            For Each Punkt In {"Indsæt mig", "Fjern mig"}
                ' A right-click on Monday's day shift, then the item of the menu it opens (Mono's ContextMenu.Show
                ' waits in a loop of its own while the menu is open, which runs the click posted before it).
                Dim rc = Grid.GetCellDisplayRectangle(1, 0, False)
                Dim Menu As ContextMenu = v.GetType.GetField("contextMenuForColumn1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v)
                Grid.BeginInvoke(New MethodInvoker(Sub()
                                                       GetType(ContextMenu).GetMethod("Hide", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Menu, Nothing)
                                                       Menu.MenuItems.Cast(Of MenuItem).First(Function(x) x.Text = Punkt).PerformClick()
                                                   End Sub))
                Hæv(Grid, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, rc.X + 5, rc.Y + 5, 0))
                Vent(1500)
                Dim Dag = Sql("SELECT r1, Log_Function FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = 1 AND Dato = @Dato", New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", Mandag)).Rows(0)
                r.Add(Punkt & ": " & Navne(Dag("r1").ToString) & String.Concat(Dag("Log_Function").ToString.Split({Chr(255)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) "|" & Navn(x.Split(Chr(254))(0)) & " " & x.Split(Chr(254))(2) & " " & x.Split(Chr(254))(4))))
            Next
        Catch ex As Exception
            Fejl.Add("Fejl: " & ex.ToString)
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
        Return r.Concat(Fejl).ToArray
    End Function

    Public Function Udskriv(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PlanViewsTests", k)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) SELECT @Lnogle, 1, @Dato, '[' + CAST(Id1 AS nvarchar) + ']', '', '', '', '' FROM Bruger_a WHERE Bruger = 'anne'",
                New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today).AddDays(d))))
        Next
        ' The print options get every day but Friday and OK; the printer dialog is closed with its X.
        Dim Svar As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Svar.Tick, Sub()
                                  For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                      If TypeOf f Is PrintOptions Then
                                          For Each d In {"Man", "Tir", "Ons", "Tors", "Lor", "Son"}
                                              CType(Ctl(f, d), CheckBox).Checked = True
                                          Next
                                          CType(Ctl(f, "Button1"), Button).PerformClick()
                                      ElseIf f.GetType.Name = "DialogForm" Then
                                          f.Close()
                                      End If
                                  Next
                              End Sub
        Closer.Start()
        Dim r As New List(Of String)
        Try
            LogInd(k)
            Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
            Dim v = NORNETIX.My.MyProject.Forms.Planread1_new
            Dim Grid As DataGridView = Ctl(v, "DataGridView1")
            Vent(Function() Grid.Rows.Count > 0 AndAlso CStr(Grid(1, 0).Value) <> "")
            Fejl.Clear()
            Hæv(v, "OnKeyDown", New KeyEventArgs(Keys.F1))
            Dim Koder As DataGridView = Ctl(v, "DataGridView2")
            Svar.Start()
            CType(Ctl(v, "PrintDenneUgeToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Svar.Stop()
            r.Add(String.Join(",", Enumerable.Range(1, 7).Where(Function(c) Koder.Columns(c).Visible).Select(Function(c) Koder.Columns(c).Name)))
        Catch ex As Exception
            Fejl.Add("Fejl: " & ex.ToString)
        Finally
            Svar.Stop()
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
        Return r.Concat(Fejl).ToArray
    End Function
End Class
