Imports System.Data.SqlClient
Imports NORNETIX

''' <summary>
''' The users' work codes as the plans read them from User_Codes, the wanted head counts of the plan's
''' count rows, and the new work time rule engine. The tests that use the SQL stand-in share this class,
''' as they set the program's shared connection fields.
''' </summary>
Public Class CodesCountsAndRulesTests

    Private Shared Sub Database()
        StandIn.SqlServer()
        Forbind("CodesCountsAndRulesTests")
        ParameterGrouddata.Lokalnogle = "Rest"
    End Sub

    <Fact>
    Public Sub UserCodes_ComeAsEachDaysPlanText()
        Database()
        Using con As New SqlConnection(DatoHelper.conn("")), cmd As New SqlCommand("DELETE FROM User_Codes; INSERT INTO User_Codes (UserID, Lnogle, MondayDate, Del, Day2Nornetix, Day3Nornetix) " &
                                                                                  "VALUES (5, 'Rest', 20240506, 0, 'A|0800|1600|100', ''), (7, 'Andet', 20240506, 0, 'A|0700|1500|100', '')", con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' Tuesday and Wednesday for the ids of a plan cell and one more; only user 5 has codes here.
        Dim koder = CodeToFromDB.GetUserCodeFromDB(2, {"[5][7]", "9"}, 20240507)
        Assert.Equal({",[5]|A|0800|1600|100,", "20240507", ""}, {koder(0, 0), koder(0, 1), koder(0, 2)})
        Assert.Equal({",", "20240508"}, {koder(1, 0), koder(1, 1)})
    End Sub

    ' Set in the plan's count rows (a number replaces the day's, an empty one removes it), read by the week view.
    <Fact>
    Public Sub HeadCountWanted_IsStoredAndReadBackByTheWeekView()
        Database()
        connect_db.SQL_command("DELETE FROM PlanOversigtCountDiff", "CodesCountsAndRulesTests")
        Dim t As New DataTable
        t.Columns.Add("Id1")
        Dim Row = t.Rows.Add("4")
        Plan_Count_People.UpdateDiffCount(Row, 1, "20240101", "3")
        Plan_Count_People.UpdateDiffCount(Row, 1, "20240102", "4")
        Plan_Count_People.UpdateDiffCount(Row, 1, "20240101", " 5 ")
        Plan_Count_People.UpdateDiffCount(Row, 1, "20240102", "")
        Dim ds As DataSet = connect_db.SQL_con("Select * from PlanOversigtCountDiff where Lnogle = 'Rest' and Aplan = 1 and Year = 2024", "Count")
        Assert.Equal("20240101:5;", Plan_Count_People.GetValuesFromDiff(ds, "4"))
        Assert.Equal("", Plan_Count_People.GetValuesFromDiff(ds, "5"))
    End Sub

    <Fact>
    Public Sub NewRuleEngine_FindsOverlappingShifts()
        Dim plan As New DataSet
        Dim t = plan.Tables.Add("Plan")
        t.Columns.Add("Id1") : t.Columns.Add("Dato", GetType(Integer)) : t.Columns.Add("Koder_I_Nornetix") : t.Columns.Add("Aplan")
        t.Rows.Add(1, 20240507, ",[5]|A|0800|1600|100|1500|2000|100,[6]|A|0600|1400|100,", 1)
        Dim koder(350, 14) As String
        koder(0, 1) = "100" : koder(0, 2) = "Dagvagt" : koder(0, 4) = "0" : koder(0, 7) = "1"
        Dim konflikter As String = "", regelText As String = ""
        Dim v2 As New ArbejdsTidsReglerV2
        v2.TjekForArbejdsReglerV2("Rest", New SingleUser With {.ID = "AB"}, 5, "", "", konflikter, regelText, plan, New DataSet, New DataSet, "1", 20240506, 20240512, 20240506, 20240512,
                                  New DataSet, koder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler)
        Dim v = Assert.Single(v2.LastViolations)
        Assert.Equal({"Overlap", "20240507"}, {v.RuleType, v.ViolationDate.ToString})
        Assert.Equal("5|20240507|19|AB* - Der er overlap af arbejdstid" & Chr(255), konflikter)
    End Sub

    ' The code lines of an employee's day (the lines window's own grid) are checked before they are saved:
    ' two timed lines of a code whose column 9 is True that overlap in time are rejected.
    <Fact>
    Public Sub CodeLines_WithOverlappingTimes_AreRejected()
        Database()
        Dim Koder = ParameterMttKoder_Helligdage.MTTKoder.Clone, Antal = ParameterMttKoder_Helligdage.maxMTTKoder, Loen = ParameterGrouddata.LoenSystem
        Try
            ParameterGrouddata.LoenSystem = "SD,20000101,30000101"
            ParameterMttKoder_Helligdage.maxMTTKoder = 1
            For c As Integer = 0 To 22
                ParameterMttKoder_Helligdage.MTTKoder(0, c) = Nothing
            Next
            ParameterMttKoder_Helligdage.MTTKoder(0, 1) = "N" : ParameterMttKoder_Helligdage.MTTKoder(0, 4) = "0" : ParameterMttKoder_Helligdage.MTTKoder(0, 5) = "0"
            ParameterMttKoder_Helligdage.MTTKoder(0, 7) = "0.01" : ParameterMttKoder_Helligdage.MTTKoder(0, 9) = "True" : ParameterMttKoder_Helligdage.MTTKoder(0, 10) = "SD"
            Using f As New MTTKoder_indsat
                f.MTTKoderRetteDGV.Rows.Add("5", "14:00", "22:00", "N")
                f.MTTKoderRetteDGV.Rows.Add("5", "20:00", "23:00", "N")
                MTTKoder_indsat_Funk.Tjek_DGVKoder(1, 0, f.MTTKoderRetteDGV, 20240507, False)
            End Using
            Assert.Equal("Nej", MTTKoder_indsat_Funk.Koder_OK)
        Finally
            ParameterMttKoder_Helligdage.MTTKoder = CType(Koder, String(,)) : ParameterMttKoder_Helligdage.maxMTTKoder = Antal : ParameterGrouddata.LoenSystem = Loen
        End Try
    End Sub

    ' The plan's check of a period reads the week plan up to and with its last day, as the engine checks it.
    <Fact>
    Public Sub WorkBreaks_AreFoundOnThePeriodsLastDay()
        Database()
        Using con As New SqlConnection(DatoHelper.conn("")), cmd As New SqlCommand("DELETE FROM Ugeplan WHERE Lnogle = 'Rest'; INSERT INTO Ugeplan (Lnogle, Aplan, Dato, Koder_I_Nornetix) " &
                                                                                  "VALUES ('Rest', 1, 20240512, ',[5]|A|0800|1600|100|1500|2000|100,')", con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
        Dim koder(350, 14) As String
        koder(0, 1) = "100" : koder(0, 2) = "Dagvagt" : koder(0, 4) = "0" : koder(0, 7) = "1"
        Dim Ny = ParameterGrouddata.UseNewRuleEngine, Gemt = ParameterGrouddata.GetNormDB, Fra = ParameterGrouddata.UserCodeTableFromDate
        ParameterGrouddata.UseNewRuleEngine = True : ParameterGrouddata.GetNormDB = False : ParameterGrouddata.UserCodeTableFromDate = 90000101
        Try
            Dim r = Get_Broken_Rules.GetWorkBreaks("[{""Id1"":5,""PlanAnsat"":"""",""LocalSingleRules"":"""",""SingleUser"":{""ID"":""AB""}}]", "Rest", "1", 20240506, 20240512, 20240506, 20240512,
                                                   koder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler)
            Assert.Contains("5|20240512|19|AB* - Der er overlap af arbejdstid", CStr(r))
        Finally
            ParameterGrouddata.UseNewRuleEngine = Ny : ParameterGrouddata.GetNormDB = Gemt : ParameterGrouddata.UserCodeTableFromDate = Fra
        End Try
    End Sub

    ' A violation accepted by its text and found again at the next check stays one accepted row.
    <Fact>
    Public Sub AnAcceptedViolation_StaysOneRowWhenItsCheckIsSavedAgain()
        Database()
        connect_db.SQL_command("DELETE FROM WorkRuleViolations", "CodesCountsAndRulesTests")
        Dim v As New List(Of WorkTimeRuleViolation) From {New WorkTimeRuleViolation(5, "AB", 20240507, 19, "Overlap", "Der er overlap af arbejdstid")}
        WorkRuleViolationRepository.SaveViolations(v, "Rest", 1, 5, "", "", "AB", 20240506, 20240512, "h1")
        WorkRuleViolationRepository.AcceptViolationByText("Rest", 1, 5, 20240507, "AB* - Der er overlap af arbejdstid", "anne")
        WorkRuleViolationRepository.SaveViolations(v, "Rest", 1, 5, "", "", "AB", 20240506, 20240512, "h2")
        Assert.Equal({"True|anne|h2"}, Sql("SELECT IsAccepted, AcceptedBy, InputHash FROM WorkRuleViolations").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub
End Class
