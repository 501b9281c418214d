Imports NORNETIX

' The competence fields that the plan and competence screens convert before the
' scheduler reads a person's competences.
Public Class CompetenceEntriesTests

    <Fact>
    Public Sub OldCompetenceEntries_BecomeDatedEntriesTheSchedulerReads()
        Dim komp As String = Kompetence.ConvertOldToNewKompetence(3, "-3|7-4:9,20240101:20241231:50-", "", "", Nothing, "Plan")
        Assert.Equal("-3:7,10000101:30000101:100-4:9,20240101:20241231:50-", komp)
        Dim periods = SchedulerModuleV2.ParseCompetencyPeriods(komp, "3")
        Assert.Single(periods)
        Assert.Equal("7", periods(0).FunktionId)
        Assert.Equal(100, periods(0).Percent)
    End Sub
End Class
