' Builds a one-row Ugeplan table naming who holds a week and when, and checks that
' Plan_new.IsWeekFree answers "False" plus the holder's name for another user and "True" with
' nothing after Chr(255) for user 3.
Imports System.Data
Imports NORNETIX

' Whether the plan editor may open a week that another user holds.
Public Class WeekFreeTests

    Private Shared Function Uge(Bruger As String, Navn As String, Logtid As Integer) As DataSet
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Ugeplan")
        t.Columns.Add("Bruger") : t.Columns.Add("Bruger_navn") : t.Columns.Add("Bruger_Logtid")
        t.Rows.Add(Bruger, Navn, Logtid)
        Return ds
    End Function

    <Fact>
    Public Sub WeekHeldByAnotherUserJustNow_IsNotFree()
        ' The log time is the clock as hhmm, so 14:05 gives 1405 and the week counts as taken just
        ' now.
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
End Class
