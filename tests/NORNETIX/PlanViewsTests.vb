Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The read-only plan views (Planread1_new, Planread2_new) of the sample plan, under a key of its own, behind the
''' licence; for Indsæt mig the test lets staff change the plan ([Plan].ChangeOnReadonlyPlan, which no window sets)
''' and bo logs in.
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

    ' "Vis fremmødte" on today's day shift, where anne has checked in and bo, whose shift has begun, has not: each of
    ' the two views marks anne with a tick and bo with a warning, once each, however often the grid is repainted.
    <Fact>
    Public Sub Vis_fremmoedte_marks_each_person_once_however_often_the_views_repaint()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Planread1_new: ANNE CheckIn|flueben.gif, BO CheckIn|udraab.gif", "Planread2_new: ANNE CheckIn|flueben.gif, BO CheckIn|udraab.gif"},
                     CType(StandIn.InDomain(GetType(PlanViewsJobs), "NorneTix.exe.config", "Fremmoedte", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub
    ' Bo's right-click on Monday's day shift, which he is on, after that day's week row has gone from the database:
    ' "Tekst..." tells him that his text was not saved.
    <Fact>
    Public Sub Tekst_on_a_day_whose_week_row_has_gone_says_the_text_was_not_saved()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Besked: Der er opstået en fejl. Prøv igen"},
                     CType(StandIn.InDomain(GetType(PlanViewsJobs), "NorneTix.exe.config", "Tekst", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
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
        Dagvagt(k, "anne")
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
                Hoejreklik(v, Grid, Punkt)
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
        Dagvagt(k, "anne")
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

    Public Function Fremmoedte(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PlanViewsTests", k)
        ' anne and bo on the day shift all week, anne checked in today, and bo's code today from 00:00.
        Dim Id = Sql("SELECT Id1, Bruger FROM Bruger_a").Rows.Cast(Of DataRow).ToDictionary(Function(x) x("Bruger").ToString, Function(x) x("Id1").ToString)
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger, CheckIn) VALUES (@Lnogle, 1, @Dato, @r1, '', '', '', '', @CheckIn)",
                New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))), New SqlParameter("@r1", "[" & Id("anne") & "],[" & Id("bo") & "]"),
                New SqlParameter("@CheckIn", Id("anne") & Chr(254) & "0800" & Chr(254) & "In" & Chr(255)))
        Next
        Dim Uge = DatoHelper.Date2Weeknumber(Mandag)
        Sql("INSERT INTO User_Codes (UserID, Lnogle, Aplan, CPRSTR, Tjnr, AfdCode, Inst, Week, Year, MondayDate, Del, Day" & If(Today.DayOfWeek = DayOfWeek.Sunday, 7, CInt(Today.DayOfWeek)) & "Nornetix) " &
            "SELECT a.Id1, p.Lnogle, 1, a.CPRSTR, p.Tjnummer, p.AfdKode, p.Inst, @Uge, @Aar, @Mandag, 0, 'Dag|0000|2359|D' FROM Bruger_a a JOIN Bruger_planer p ON p.UserID = a.Id1 WHERE p.Lnogle = @Lnogle AND a.Bruger = 'bo'",
            New SqlParameter("@Lnogle", k), New SqlParameter("@Uge", Uge), New SqlParameter("@Aar", CInt(CodeToFromDB.FindYearOfWeek(Mandag, Uge))), New SqlParameter("@Mandag", CInt(DatoHelper.datotodate(Mandag))))
        Closer.Start()
        Dim r As New List(Of String)
        Try
            LogInd(k)
            ' The log-in's message here (the SOAP stand-in has no user-code database) is not the views'.
            Fejl.Clear()
            ' The plan's menu item opens Planread1_new, and a second click Planread2_new.
            For Each v As Form In {CType(NORNETIX.My.MyProject.Forms.Planread1_new, Form), NORNETIX.My.MyProject.Forms.Planread2_new}
                Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
                Dim Grid As DataGridView = Ctl(v, "DataGridView1")
                Vent(Function() Grid.Rows.Count > 0 AndAlso CStr(Grid(1, 0).Value) <> "")
                CType(Ctl(v, "CheckBoxFremmodte"), CheckBox).Checked = True
                For i = 1 To 3
                    Grid.Refresh()
                Next
                ' The marks the view keeps (row, column, initials, mark, extra; each ended by Chr(255)).
                Dim Marker = CStr(v.GetType.GetField("SogtextSymbolExchange", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(v))
                r.Add(v.Name & ": " & String.Join(", ", Marker.Split({Chr(255)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) x.Split(Chr(254))(2) & " " & x.Split(Chr(254))(3))))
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

    Public Function Tekst(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PlanViewsTests", k)
        Dim Mandag = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today))
        Sql("UPDATE [Plan] SET ChangeOnReadonlyPlan = 'True' WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", k))
        Sql("UPDATE Bruger_a SET Pass = @Pass WHERE Bruger = 'bo'", New SqlParameter("@Pass", Encoder.Encodetext("hemmelig")))
        Dagvagt(k, "bo")
        Closer.Start()
        Try
            LogInd(k, "bo")
            Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "PlejeplanToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Plan").PerformClick()
            Dim v = NORNETIX.My.MyProject.Forms.Planread1_new
            Dim Grid As DataGridView = Ctl(v, "DataGridView1")
            Vent(Function() Grid.Rows.Count > 0 AndAlso CStr(Grid(1, 0).Value) <> "")
            Fejl.Clear()
            Sql("DELETE FROM Ugeplan WHERE Lnogle = @Lnogle AND Aplan = 1 AND Dato = @Dato", New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", Mandag))
            Hoejreklik(v, Grid, "Tekst...")
        Catch ex As Exception
            Fejl.Add("Fejl: " & ex.ToString)
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
        Return Fejl.ToArray
    End Function

    ''' <summary>The user named on the day shift of each day of this week.</summary>
    Private Sub Dagvagt(k As String, Bruger As String)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger) SELECT @Lnogle, 1, @Dato, '[' + CAST(Id1 AS nvarchar) + ']', '', '', '', '' FROM Bruger_a WHERE Bruger = @Bruger",
                New SqlParameter("@Lnogle", k), New SqlParameter("@Dato", DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today).AddDays(d))), New SqlParameter("@Bruger", Bruger))
        Next
    End Sub

    ''' <summary>
    ''' A right-click on Monday's day shift, then the item of the menu it opens (Mono's ContextMenu.Show waits in a
    ''' loop of its own while the menu is open, which runs the click posted before it).
    ''' </summary>
    Private Sub Hoejreklik(v As Form, Grid As DataGridView, Punkt As String)
        Dim rc = Grid.GetCellDisplayRectangle(1, 0, False)
        Dim Menu As ContextMenu = v.GetType.GetField("contextMenuForColumn1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v)
        Grid.BeginInvoke(New MethodInvoker(Sub()
                                               GetType(ContextMenu).GetMethod("Hide", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Menu, Nothing)
                                               Menu.MenuItems.Cast(Of MenuItem).First(Function(x) x.Text = Punkt).PerformClick()
                                           End Sub))
        Hæv(Grid, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, rc.X + 5, rc.Y + 5, 0))
        Vent(1500)
    End Sub
End Class
