' Each test runs a job in its own AppDomain with the program's config, and the job drives a real
' admin window the way a user would. The job loads sample.sql into a freshly named database and
' sets the key to DEMO01. It fills the window's fields and clicks its buttons, then returns what
' the window showed, what was stored, and the text of each message box, in order. A timer on the
' UI thread closes those message boxes, so the modal save messages raised inside PerformClick
' don't block the job.
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' BlockPreferencesAdmin, which opsatning opens for a plan, on the sample department in a database of its
''' own: a new block configuration with a weekday and an employee is saved and shows again when the window
''' opens anew. It runs in an AppDomain of its own with the program's config.
''' </summary>
Public Class BlockPreferencesTests

    <Fact>
    Public Sub A_new_block_configuration_is_saved_with_its_weekday_and_employee_and_shows_again()
        StandIn.SqlServer()
        ' Expected in order: the available employees after "new configuration", the save message,
        ' then the stored row as Navn|Plannr|Interval|Ugedage|employee count, where the count
        ' comes from the subquery in the job. Last comes the reopened window's name, assigned
        ' employees and checked weekday indices.
        Assert.Equal({"Anne Andersen,Bo Berg,Carla Dam", "Konfiguration gemt", "Weekend|1|2|5|1", "Weekend|Bo Berg|5"},
                     CType(StandIn.InDomain(GetType(BlockPreferencesJobs), "NorneTix.exe.config", "NewConfiguration"), String()))
    End Sub

    ' A configuration saved in one plan's window is not listed in another plan's, whose save would move it there.
    <Fact>
    Public Sub A_block_configuration_of_one_plan_is_not_listed_for_another_plan()
        StandIn.SqlServer()
        ' The empty second entry is plan 2's configuration list; the one message is the save made
        ' in plan 1.
        Assert.Equal({"Konfiguration gemt", ""}, CType(StandIn.InDomain(GetType(BlockPreferencesJobs), "NorneTix.exe.config", "OtherPlan"), String()))
    End Sub

    <Fact>
    Public Sub A_pattern_rule_title_with_quotes_is_saved_whole()
        StandIn.SqlServer()
        ' The expected title holds literal double quotes, so quoting in the save must keep them
        ' whole.
        Assert.Equal({"Mønster regler er gemt.", "Nat ""lang"""},
                     CType(StandIn.InDomain(GetType(BlockPreferencesJobs), "NorneTix.exe.config", "PatternRuleTitle"), String()))
    End Sub

    ' A save whose insert fails (a title over Titel's 200 characters) keeps the rules saved before and says so.
    <Fact>
    Public Sub A_failed_pattern_rule_save_keeps_the_saved_rules()
        StandIn.SqlServer()
        ' The second entry is only the text before the message's first colon, as the job cuts it
        ' there.
        Assert.Equal({"Mønster regler er gemt.", "Fejl ved gemning til database", "Nat"},
                     CType(StandIn.InDomain(GetType(BlockPreferencesJobs), "NorneTix.exe.config", "PatternRuleTooLong"), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain; message boxes are closed and kept as they show.</summary>
Public Class BlockPreferencesJobs
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Message texts in the order they appeared, shared by every job run on this instance.
    ''' </summary>
    Private ReadOnly Shown As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while a message loop runs, so it fires inside a modal box's
    ''' own loop during PerformClick.
    ''' </summary>
    Private WithEvents Closer As New Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        ' ToList takes a copy first, because Close changes OpenForms while it is being looped
        ' over.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            End If
        Next
    End Sub

    Public Function NewConfiguration() As String()
        ' Started before any click, so a box shown during the first save is already watched.
        Closer.Start()
        ' A new Guid in the name gives each job a database of its own.
        Forbind("BlockTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "BlockTests", Nothing, False)
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f As New BlockPreferencesAdmin With {.Plannr = 1}
        f.Show()
        f.Button_NyKonfiguration.PerformClick()
        Dim r As New List(Of String) From {String.Join(",", f.ListBox_TilgaengeligeMedarbejdere.Items.Cast(Of Object))}
        f.TextBox_Navn.Text = "Weekend"
        ' Index 5 is stored as Ugedage "5" and comes back as checked index 5.
        f.CheckedListBox_Ugedage.SetItemChecked(5, True)
        f.ListBox_TilgaengeligeMedarbejdere.SelectedItem = "Bo Berg"
        f.Button_TilfoejMedarbejder.PerformClick()
        f.Button_Gem.PerformClick()
        r.Add(String.Join(",", Shown))
        r.Add(String.Join("|", CType(connect_db.SQL_con("SELECT Navn, Plannr, Interval, Ugedage, (SELECT COUNT(*) FROM Plan_Autoroaster_BlockConfigurationEmployees e WHERE e.ConfigID = b.ConfigID) FROM Plan_Autoroaster_BlockConfigurations b", "T", "BlockTests", Nothing), DataSet).Tables("T").Rows(0).ItemArray))
        f.Close()
        ' A new instance reads the configuration back from the database, not from the first
        ' window's fields.
        f = New BlockPreferencesAdmin With {.Plannr = 1}
        f.Show()
        ' Selecting the entry loads its name, employees and weekdays into the fields read next.
        f.ListBox_Konfigurationer.SelectedIndex = 0
        r.Add(f.TextBox_Navn.Text & "|" & String.Join(",", f.ListBox_TildelteMedarbejdere.Items.Cast(Of Object)) & "|" & String.Join(",", f.CheckedListBox_Ugedage.CheckedIndices.Cast(Of Integer)))
        f.Close()
        Closer.Stop()
        Return r.ToArray
    End Function

    Public Function OtherPlan() As String()
        Closer.Start()
        Forbind("BlockTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "BlockTests", Nothing, False)
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f As New BlockPreferencesAdmin With {.Plannr = 1}
        f.Show()
        f.Button_NyKonfiguration.PerformClick()
        f.TextBox_Navn.Text = "Weekend"
        f.Button_Gem.PerformClick()
        f.Close()
        ' Same key and database, but a different plan number.
        f = New BlockPreferencesAdmin With {.Plannr = 2}
        f.Show()
        Dim r = {String.Join(",", Shown), String.Join(",", f.ListBox_Konfigurationer.Items.Cast(Of Object))}
        f.Close()
        Closer.Stop()
        Return r
    End Function

    Public Function PatternRuleTitle() As String()
        Closer.Start()
        Forbind("PatternTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "PatternTests", Nothing, False)
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f As New PatternRulesAdmin With {.Plannr = 1}
        f.Show()
        f.Button_NyRegel.PerformClick()
        ' The doubled quotes make the title Nat "lang", quotes included.
        f.TextBox_Titel.Text = "Nat ""lang"""
        f.Button_Gem.PerformClick()
        Dim r As New List(Of String) From {String.Join(",", Shown), CStr(CType(connect_db.SQL_con("SELECT Titel FROM Plan_Autoroaster_PatternRules", "T", "PatternTests", Nothing), DataSet).Tables("T").Rows(0)(0))}
        f.Close()
        Closer.Stop()
        Return r.ToArray
    End Function

    Public Function PatternRuleTooLong() As String()
        Closer.Start()
        Forbind("PatternTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "PatternTests", Nothing, False)
        ' The program's own table, with Titel's length checked as SQL Server checks VARCHAR(200), which the stand-in doesn't.
        connect_db.SQL_command("CREATE TABLE Plan_Autoroaster_PatternRules (RuleID VARCHAR(50) PRIMARY KEY, Lnogle VARCHAR(50) NOT NULL, Titel VARCHAR(200) NOT NULL CHECK (LEN(Titel) <= 200), Beskrivelse VARCHAR(MAX), VagtID VARCHAR(50) NOT NULL, TriggerDOWs VARCHAR(50), Actions VARCHAR(MAX), Aplan INT NOT NULL DEFAULT 0, SortOrder INT NOT NULL DEFAULT 0, CreatedDate DATETIME DEFAULT GETDATE())", "PatternTests", Nothing, False)
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f As New PatternRulesAdmin With {.Plannr = 1}
        f.Show()
        f.Button_NyRegel.PerformClick()
        f.TextBox_Titel.Text = "Nat"
        f.Button_Gem.PerformClick()
        ' 201 characters breaks the table's CHECK on Titel, so this second save's insert fails.
        f.TextBox_Titel.Text = New String("x"c, 201)
        f.Button_Gem.PerformClick()
        ' Only the part before the first colon is kept, so any error detail after it is dropped.
        Dim r As New List(Of String)(Shown.Select(Function(m) m.Split(":"c)(0)))
        ' Only "Nat" from the first save should still be there after the failed one.
        r.Add(String.Join(",", CType(connect_db.SQL_con("SELECT Titel FROM Plan_Autoroaster_PatternRules", "T", "PatternTests", Nothing), DataSet).Tables("T").Rows.Cast(Of DataRow).Select(Function(x) CStr(x(0)))))
        f.Close()
        Closer.Stop()
        Return r.ToArray
    End Function
End Class
