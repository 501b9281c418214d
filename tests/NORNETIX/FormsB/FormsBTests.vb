Imports System.Data
Imports NORNETIX

' Forms B: members written for the plan editor and the scheduler.
Public Class FormsBTests

    Private Shared Function Uge(Bruger As String, Navn As String, Logtid As Integer) As DataSet
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Ugeplan")
        t.Columns.Add("Bruger") : t.Columns.Add("Bruger_navn") : t.Columns.Add("Bruger_Logtid")
        t.Rows.Add(Bruger, Navn, Logtid)
        Return ds
    End Function

    <Fact>
    Public Sub WeekHeldByAnotherUserJustNow_IsNotFree()
        Dim Nu As Integer = Now.Hour * 100 + Now.Minute
        Dim Svar() As String = Plan_new.IsWeekFree(Uge("7", "Anna", Nu), 3, 30).Split(Chr(255))
        Assert.Equal("False", Svar(0))
        Assert.Contains("Anna", Svar(1))
    End Sub

    <Fact>
    Public Sub WeekHeldByTheUserHimself_IsFree()
        Dim Nu As Integer = Now.Hour * 100 + Now.Minute
        Assert.Equal("True" & Chr(255), Plan_new.IsWeekFree(Uge("3", "Bo", Nu), 3, 30))
    End Sub

    <Fact>
    Public Sub ShiftOnDay_DropsThePreScheduledMark_AndFunctionOnDayReadsTheAssignment()
        Dim emp As New SchedulerModuleV2.EmployeeInfo With {
            .Schedule = {"*D", "A", ""},
            .ScheduleVagtID = New Dictionary(Of Integer, String) From {{1, "12"}}}
        Assert.Equal("D", emp.GetShiftOnDay(0))
        Assert.Equal("", emp.GetShiftOnDay(5))
        Assert.True(SchedulerModuleV2.HasFunctionOnDay(emp, "12", 1))
        Assert.False(SchedulerModuleV2.HasFunctionOnDay(emp, "12", 0))
    End Sub
End Class
