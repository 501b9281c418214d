Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Salary approval and the overview's menus on the sample department (its staff paid through
''' SD), loaded under a random key into the stand-in's "OverviewMenuTests" database; each test in an
''' AppDomain of its own with the program's config and the Danish culture.
''' </summary>
Public Class OverviewMenuTests

    Private Shared Function Run(job As String) As String()
        StandIn.Soap()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(OverviewMenuJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' Codes typed for Bo and Carla in the week plan are listed by "Godkend til løn" under their names;
    ' Godkend marks them sent and empties the list; a later change to Bo's Monday brings that day back.
    <Fact>
    Public Sub Godkend_til_loen_lists_the_placed_codes_until_approved()
        Assert.Equal({"Bo Berg|0|0700|1500|D", "Carla Dam|1|0700|1500|D", "sendt:2", "", "Bo Berg|0|1500|2300|A", ""}, Run("Godkend"))
    End Sub

    ' For the plan's planner the overview's "Plan rediger" shows, and its Rediger data and Opret fiktiv
    ' medarbejder open their windows; a user without rights doesn't see it.
    <Fact>
    Public Sub Plan_rediger_opens_the_planners_windows_and_is_hidden_from_others()
        Assert.Equal({"True", "RedigerData", "Opret_ny_person", "False"}, Run("Planrediger"))
    End Sub

    ' "Sorter rækkefølge" lists the staff by Id1 and Gem stores that order for the plan.
    <Fact>
    Public Sub Sorter_raekkefoelge_lists_the_staff_and_saves_the_order()
        Assert.Equal({"3", "3", ""}, Run("Sorter"))
    End Sub

    ' The cell menu's "Vis plan for" opens that person's plan around the clicked day; for anne, on a second plan
    ' too, plan 1 shows the wish function its wish plan gives her every day, with its code.
    <Fact>
    Public Sub Vis_plan_for_opens_the_persons_plan()
        Assert.Equal({"Plan for 'ANNE'", "Demoplan:Dag (ø)|:07:00 - 15:00  D", ""}, Run("VisPlan"))
    End Sub

    ' A heading made with "Opret" in "Sorter rækkefølge" is opened again by a double-click, to be renamed or deleted.
    <Fact>
    Public Sub Sorter_raekkefoelge_opens_a_new_heading_again()
        Assert.Equal({"Nattevagter|Gem", ""}, Run("Overskrift"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class OverviewMenuJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private ReadOnly Beskeder As New List(Of String)
    ' Codes the code window takes, "code|from|to", one a window.
    Private ReadOnly Koder As New Queue(Of String)
    ' The windows that opened (by class name) and were closed.
    Private ReadOnly Vinduer As New List(Of String)
    Private ReadOnly Luk As New HashSet(Of String) From {"RedigerData", "Opret_ny_person"}
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    Private Shared Function Felt(o As Object, Navn As String) As Object
        Dim t = o.GetType
        While t IsNot Nothing
            Dim p = t.GetProperty(Navn, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim f = t.GetField(Navn, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Message boxes are noted and answered OK; the code window takes the next code of Koder; the
    ''' windows in Luk are noted and closed.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Beskeder.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is MTTKoder_indsat AndAlso f.Tag Is Nothing AndAlso Koder.Count > 0 Then
                f.Tag = "set"
                Kode(f, Koder.Dequeue)
            ElseIf Luk.Contains(f.GetType.Name) Then
                Vinduer.Add(f.GetType.Name)
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sample department under Key, with the state after the licence and log-in of Navn (Anne is the
    ''' plan's planner and approves its salary). Mere is SQL run after the sample's, DEMO01 in it standing for Key.
    ''' </summary>
    Private Sub Start(k As String, Navn As String, Optional Mere As String = "")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Closer.Start()
        Forbind("OverviewMenuTests")
        ' The sample's staff and their codes (kept by institution, department and Tj number) are the same
        ' in every run.
        For Each t In {"Bruger_a", "Bruger_planer", "Bruger_Planer_Data_SD_Production", "User_Codes"}
            Sql("DELETE FROM " & t)
        Next
        Sql((File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")) & Mere).Replace("DEMO01", k).Replace("'Demo'", "'" & k & "'"))
        ParameterGrouddata.Lokalnogle = k
        ParameterGrouddata.Afsnit = Sql("SELECT Id1 FROM Afd WHERE Lnogle = @k", New SqlParameter("@k", k)).Rows(0)(0).ToString
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = @b ORDER BY Id1 DESC", New SqlParameter("@b", Navn)).Rows(0)(0))
        ' The licence services refuse here, so the login's load of the user code database reports an error.
        Beskeder.Remove("Fejl i indlæsning af data")
    End Sub

    ''' <summary>Nyheder's plan menu: the week plan of plan 1 for the week of Mandag.</summary>
    Private Shared Function UgePlan(Mandag As Date) As Plan_new
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(Mandag)
        Dim p = NORNETIX.My.MyProject.Forms.Plan_new
        p.Show()
        Vent(800)
        Return p
    End Function

    ''' <summary>Bo on Monday's and Carla on Tuesday's day shift, each with the day code 7-15.</summary>
    Private Function Placer(Mandag As Date) As Plan_new
        Dim p = UgePlan(Mandag)
        Beskeder.Clear()
        Koder.Enqueue("D|07:00|15:00") : Koder.Enqueue("D|07:00|15:00")
        Skriv(p.DataGridView1, 1, 0, "BO")
        Skriv(p.DataGridView1, 3, 0, "CARLA")
        Return p
    End Function

    ''' <summary>Plan_new's "Godkend til løn" with the week of Mandag picked; its lines.</summary>
    Private Shared Function Godkendelse(p As Plan_new, Mandag As Date) As LonV1
        p.GodkendTilLønToolStripMenuItem1.PerformClick()
        Vent(300)
        Dim l = NORNETIX.My.MyProject.Forms.LonV1
        CType(Felt(l, "Uge"), DateTimePicker).Value = Mandag
        Vent(300)
        Return l
    End Function

    Private Shared Function Linjer(l As LonV1, Mandag As Date) As IEnumerable(Of String)
        Return CType(Felt(l, "Grid"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Medarbejder").Value.ToString & "|" & (CDate(r.Cells("Dato").Value) - Mandag).Days & CStr(r.Cells("Koder").Value))
    End Function

    Public Function Godkend(k As String) As String()
        Start(k, "anne")
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        Dim p = Placer(Mandag)
        Dim l = Godkendelse(p, Mandag)
        Dim r As New List(Of String)(Linjer(l, Mandag))
        CType(Felt(l, "Godkend"), Button).PerformClick()
        Vent(300)
        r.Add("sendt:" & Sql("SELECT Id1 FROM User_Codes WHERE Inst = '110' AND AfdCode = 'A1' AND MondayDate = @m AND (Day1Sent = '|0700|1500|D' OR Day2Sent = '|0700|1500|D')", New SqlParameter("@m", DatoHelper.datotodate(Mandag))).Rows.Count)
        r.Add(String.Join(",", Linjer(l, Mandag)))
        l.Close()
        ' Bo's Monday changed to the evening code.
        Koder.Enqueue("A|15:00|23:00")
        Skriv(p.DataGridView1, 1, 1, "BO")
        l = Godkendelse(p, Mandag)
        r.AddRange(Linjer(l, Mandag))
        l.Close()
        p.Close()
        r.Add(String.Join("|", Beskeder))
        Return r.ToArray
    End Function

    Public Function Planrediger(k As String) As String()
        Start(k, "anne")
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Vent(500)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Dim r As New List(Of String) From {f.Planrediger.Available.ToString}
        For Each m In {f.RedigerDataToolStripMenuItem, f.OpretFiktivMedarbejderToolStripMenuItem}
            m.PerformClick()
            Vent(300)
        Next
        r.AddRange(Vinduer)
        f.Close()
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'bo' ORDER BY Id1 DESC").Rows(0)(0))
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Vent(500)
        r.Add(NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon.Planrediger.Available.ToString)
        Return r.ToArray
    End Function

    ''' <summary>Anne's overview of plan 1 and its "Sorter rækkefølge", whose window Handling works once it shows.</summary>
    Private Function Sortering(k As String, Handling As Action(Of Plan_new_Oversigt_sort)) As Plan_new_OversigtLon
        Start(k, "anne")
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Vent(500)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Dim s As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler s.Tick, Sub()
                               Dim w = Application.OpenForms.OfType(Of Plan_new_Oversigt_sort).FirstOrDefault
                               If w Is Nothing Then Exit Sub
                               s.Stop()
                               Handling(w)
                           End Sub
        s.Start()
        f.SorterRækkefølgeToolStripMenuItem.PerformClick()
        Return f
    End Function

    Public Function Sorter(k As String) As String()
        Dim Id1 As New List(Of String)
        Dim f = Sortering(k, Sub(w)
                                 Id1.AddRange(w.ClassFastDataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells("Id1").Value)).Where(Function(x) IsNumeric(x) AndAlso x <> "-1"))
                                 w.Button1.PerformClick()
                             End Sub)
        Dim Gemt = Sql("SELECT OversigtSort FROM [Plan] WHERE Lnogle = @k AND id = 1", New SqlParameter("@k", k)).Rows(0)(0).ToString
        f.Close()
        Return {Id1.Count.ToString, Id1.Where(Function(x) Gemt.Contains(x & "¤")).Count.ToString, String.Join("|", Beskeder)}
    End Function

    Public Function VisPlan(k As String) As String()
        ' Anne is on a second plan too, and plan 1's wish plan, active, puts her on its wish function Dag every day.
        Start(k, "anne", vbCrLf & "INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (2, 'DEMO01', 'Andenplan', 'ja', '110', 'A1');" & vbCrLf &
              "UPDATE [Plan] SET WishGroundVersion = 'False' WHERE Lnogle = 'DEMO01' AND id = 1;" & vbCrLf &
              "UPDATE Bruger_planer SET Plan_Ansat = Plan_Ansat + ',2|20240101|30000101|0|Tj: 10001|1.0000|0|0|3|M' WHERE Lnogle = 'DEMO01' AND id = 'ANNE';")
        Dim Oensker = "," & Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'anne'").Rows(0)(0).ToString & Chr(255) & Sql("SELECT Id1 FROM WishPlanOpsaetning WHERE Lnogle = @k AND Aplan = 1 AND Nr = 1", New SqlParameter("@k", k)).Rows(0)(0).ToString
        For d = -21 To 42
            Sql("INSERT INTO WishPlan (Aplan, Dato, Koder, Lnogle, Lock) VALUES (1, @Dato, @Koder, @k, '')", New SqlParameter("@Dato", CInt(DatoHelper.datotodate(Today.AddDays(d)))), New SqlParameter("@Koder", Oensker), New SqlParameter("@k", k))
        Next
        Plan_new_Oversigt_Funk.OpenOverview(New ToolStripMenuItem With {.Tag = "1|"}, EventArgs.Empty)
        Vent(500)
        Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
        Hæv(f.DataGridView1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(2, 1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        Dim Menu As ContextMenuStrip = Plan_new_OversigtLon.contextMenuForColumn1
        Menu.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text.StartsWith("Vis plan for")).PerformClick()
        Vent(1000)
        Dim v = Application.OpenForms.OfType(Of ShowPlanForUser).FirstOrDefault
        Dim g As DataGridView = Ctl(v, "DataGridView1")
        ' Plan 1's two rows: the functions under the plan's name, and the codes.
        Dim r = {If(v Is Nothing, "", v.Text), String.Join("|", Enumerable.Range(0, 2).Select(Function(i) CStr(g.Rows(i).HeaderCell.Value) & ":" & String.Join(",", g.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value).Trim).Distinct))), String.Join("|", Beskeder)}
        f.Close()
        Return r
    End Function

    Public Function Overskrift(k As String) As String()
        Dim r As String = ""
        Dim f = Sortering(k, Sub(w)
                                 w.TextBox1.Text = "Nattevagter"
                                 w.Button3.PerformClick()
                                 Hæv(w.ClassFastDataGridView1, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, 0, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                                 r = w.TextBox1.Text & "|" & w.Button3.Text
                                 w.Button2.PerformClick()
                             End Sub)
        f.Close()
        Return {r, String.Join("|", Beskeder)}
    End Function
End Class
