Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Adminrum, the plan's settings window, on a plan of its own in the SQL Server stand-in. Each job runs
''' in an AppDomain of its own, so the plan number, key and the form's default instance are its own.
''' </summary>
Public Class AdminrumTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(AdminrumJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' Nothing is saved before Update has loaded the plan; after it, each change writes the settings to
    ' the [Plan] columns the plan screens read, an empty colour as its standard colour.
    <Fact>
    Public Sub Settings_load_from_the_plan_row_and_save_back_to_it()
        Assert.Equal({"", "True", "True", "False", "10", "True|-2-6-|20|Yellow|Red"}, Run("Settings"))
    End Sub

    <Fact>
    Public Sub Moving_a_function_down_renumbers_the_print_order()
        Assert.Equal({"Kontor,Stue", "Stue,Kontor"}, Run("Order"))
    End Sub

    ' A tick between two functions is stored on both, and taking it away removes it from both.
    <Fact>
    Public Sub A_conflict_tick_is_saved_on_both_functions_and_removed_again()
        Assert.Equal({"Stue|Kontor", "-2-,-1-", "-,-"}, Run("Conflicts"))
    End Sub

    <Fact>
    Public Sub A_new_limit_gets_the_plans_next_id_and_an_edit_keeps_it()
        Assert.Equal({"4|Weekend|2|1|1", "4|Weekend|3|2|1"}, Run("Limits"))
    End Sub

    ' The Vagtsedler codes load from AllowCodeUserChange, ticked where sent automatically, and each tick
    ' is saved back as "code:A", an untick as "code:NA" (AdminrumOversigt loads and saves them the same way).
    <Fact>
    Public Sub Vagtsedler_ticks_are_saved_as_the_codes_load()
        Assert.Equal({"101:True,102:False", "101:A,102:A", "101:NA,102:A"}, Run("Vagtsedler"))
    End Sub

    ' "Optælling af personer" opens the count rows of Adminrum's plan.
    <Fact>
    Public Sub Optaelling_opens_the_plans_count_rows()
        Assert.Equal({"5"}, Run("Optaelling"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class AdminrumJobs
    Inherits MarshalByRefObject

    Private Key As String

    Private Function Parm() As SqlParameter()
        Return {New SqlParameter("@Lnogle", Key)}
    End Function

    ''' <summary>A plan (id 5) with two functions, Stue (1) and Kontor (2), and Adminrum's default instance.</summary>
    Private Function Plan(k As String) As Object
        Key = k
        Forbind("NorneTixData")
        ParameterGrouddata.Lokalnogle = k
        Plan_new.plannr = 5
        connect_db.SQL_command("INSERT INTO [Plan] (Lnogle, id, WorkRules, StregdagEfterVagt, ErrorColorUnknow) VALUES (@Lnogle, 5, 'True', '-2-', 'Red')", "AdminrumTests", Parm, False)
        connect_db.SQL_command("INSERT INTO Ugeplanadmin (Lnogle, Aplan, Nr, Navn, Gruppenr, Gruppenr1, Kontrol) VALUES (@Lnogle, 5, 1, 'Stue', '1', '2', '-')", "AdminrumTests", Parm, False)
        connect_db.SQL_command("INSERT INTO Ugeplanadmin (Lnogle, Aplan, Nr, Navn, Gruppenr, Gruppenr1, Kontrol) VALUES (@Lnogle, 5, 2, 'Kontor', '2', '1', '-')", "AdminrumTests", Parm, False)
        Dim Forms = GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return Forms.GetType.GetProperty("Adminrum").GetValue(Forms)
    End Function

    Private Shared Sub Kald(f As Object, Navn As String, ParamArray Args() As Object)
        f.GetType.GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, If(Args.Length = 0, Nothing, Args))
    End Sub

    ''' <summary>The rows of a SELECT on the test's key: rows joined by ",", fields by "|".</summary>
    Private Function Liste(sql As String, Optional Orden As String = "") As String
        Return String.Join(",", CType(connect_db.SQL_conV2(sql & " WHERE Lnogle = @Lnogle" & Orden, "T", "AdminrumTests", Parm, False, False), DataSet).Tables("T").Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray)))
    End Function

    Public Function Settings(k As String) As String()
        Dim f = Plan(k)
        Ctl(f, "LogoutTime").Value = 25
        Dim r As New List(Of String) From {Liste("SELECT LogoutTime FROM [Plan]")}
        Kald(f, "opdate_Click")
        r.AddRange({Ctl(f, "ArbejdstidsreglerChecked").Checked.ToString, Ctl(f, "StregWednesday").Checked.ToString, Ctl(f, "StregSunday").Checked.ToString, Ctl(f, "LogoutTime").Value.ToString})
        Ctl(f, "StregSunday").Checked = True
        Ctl(f, "LogoutTime").Value = 20
        r.Add(Liste("SELECT WorkRules, StregdagEfterVagt, LogoutTime, ErrorColorConflikt, ErrorColorUnknow FROM [Plan]"))
        Return r.ToArray
    End Function

    Public Function Order(k As String) As String()
        Dim f = Plan(k)
        Kald(f, "opdate_Click")
        Dim g As DataGridView = Ctl(f, "Printdgv")
        Dim r As New List(Of String) From {String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells(1).Value))}
        g.CurrentCell = g(1, 0)
        Kald(f, "Flyt", Ctl(f, "Down1"), EventArgs.Empty)
        r.Add(Liste("SELECT Navn FROM Ugeplanadmin", " ORDER BY Gruppenr1"))
        Return r.ToArray
    End Function

    ' The page fills its grid each time it is entered, shown and with the tabs clicked through.
    Public Function Conflicts(k As String) As String()
        Dim f As Form = Plan(k)
        f.Show()
        Dim tc As TabControl = Ctl(f, "AdminTab")
        For Each i In {4, 0, 4}
            tc.SelectedIndex = i
            Application.DoEvents()
        Next
        Dim g As DataGridView = Ctl(f, "KonfliktDGV")
        Dim r As New List(Of String) From {g.Columns(2).HeaderText & "|" & g.Columns(3).HeaderText}
        g(3, 0).Value = True
        r.Add(Liste("SELECT Kontrol FROM Ugeplanadmin", " ORDER BY Nr"))
        g(3, 0).Value = False
        r.Add(Liste("SELECT Kontrol FROM Ugeplanadmin", " ORDER BY Nr"))
        f.Dispose()
        Return r.ToArray
    End Function

    Public Function Limits(k As String) As String()
        Dim f = Plan(k)
        connect_db.SQL_command("INSERT INTO Ugeplan_Funktions_regler (Lnogle, Aplan, Id11, Navn, Maks_antal, Maks_antal_efter, Min_fri) VALUES (@Lnogle, 5, 3, 'Hverdag', '5', '5', '1')", "AdminrumTests", Parm, False)
        Kald(f, "Funktionspage_Enter")
        Kald(f, "Opret_ny_Fregel_Click")
        Ctl(f, "Funktion_regler").Text = "Weekend"
        Ctl(f, "Nm_Max_antal").Value = 2
        Kald(f, "Gem_funktionregler_Click")
        Dim Ny As String = "SELECT Id11, Navn, Maks_antal, Maks_antal_efter, Min_fri FROM Ugeplan_Funktions_regler"
        Dim r As New List(Of String) From {Liste(Ny, " ORDER BY Id11").Split(",")(1)}
        Kald(f, "dgv_Funktions_regler_CellDoubleClick", Ctl(f, "dgv_Funktions_regler"), New DataGridViewCellEventArgs(0, 1))
        Ctl(f, "Nm_Max_antal").Value = 3
        Ctl(f, "Nm_Max_antal_efter").Value = 2
        Kald(f, "Gem_funktionregler_Click")
        r.Add(Liste(Ny, " ORDER BY Id11").Split(",")(1))
        Return r.ToArray
    End Function

    Public Function Vagtsedler(k As String) As String()
        Dim f As Form = Plan(k)
        connect_db.SQL_command("UPDATE [Plan] SET AllowCodeUserChange = '101:A,102:NA' WHERE Lnogle = @Lnogle", "AdminrumTests", Parm, False)
        f.Show()
        CType(Ctl(f, "opdate"), Button).PerformClick()
        Dim g As DataGridView = Ctl(f, "VagsedlerDGV")
        Dim r As New List(Of String) From {String.Join(",", g.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).Select(Function(x) x.Cells(0).Value & ":" & x.Cells(1).Value))}
        g(1, 1).Value = True
        r.Add(Liste("SELECT AllowCodeUserChange FROM [Plan]"))
        g(1, 0).Value = False
        r.Add(Liste("SELECT AllowCodeUserChange FROM [Plan]"))
        f.Dispose()
        Return r.ToArray
    End Function

    Private WithEvents Closer As New Timer With {.Interval = 100}
    Private Optalt As String = ""

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf f Is Plan_Count_PeopleUI Then
                Optalt = CType(f, Plan_Count_PeopleUI).Plannr
                f.Close()
            End If
        Next
    End Sub

    ' The button is hidden in the designer; its Click is raised as a click raises it.
    Public Function Optaelling(k As String) As String()
        Dim f As Form = Plan(k)
        f.Show()
        Closer.Start()
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(f, "Button2"), {EventArgs.Empty})
        Closer.Stop()
        f.Dispose()
        Return {Optalt}
    End Function
End Class
