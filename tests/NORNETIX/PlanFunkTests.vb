' Calls Shared methods of the program's Plan_funk and Plan_Funk_Funk types by reflection, finding
' each type by name in ParameterGrouddata's assembly, and compares each result with a fixed value.
' The inputs are strings in the comma-separated, pipe-delimited layouts those methods parse.
Imports System.Windows.Forms
Imports NORNETIX

' The SD holiday rule that the norm count and the rota rollout read, and the key filter of the
' time fields.
Public Class PlanFunkTests

    ''' <summary>
    ''' GetMethod by bare name finds only public members, and Invoke with a Nothing target needs a
    ''' Shared method; a misspelt name makes GetMethod return Nothing, so the call throws.
    ''' </summary>
    Private Shared Function Run(method As String, ParamArray args As Object()) As Object
        Return GetType(ParameterGrouddata).Assembly.GetType("NORNETIX.Plan_funk").GetMethod(method).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub SHRule_FollowsTheCalculationRuleOfThePeriodInForce()
        Dim SD As String = ",20240101|20240630|1|10000|33305|M|01,20240701|20241231|1|10000|32204|M|01,20250101|20251231|1|10000|12345|M|01,"
        ' 20240315 falls in the first period (20240101 to 20240630), giving 1. 20240701 is the
        ' second period's first day, giving 2. 20260101 lies after every period and gives 0, as
        ' does a missing string.
        Assert.Equal(1, Run("AnsatSDRegel_SH_timer", SD, 20240315))
        Assert.Equal(2, Run("AnsatSDRegel_SH_timer", SD, 20240701))
        Assert.Equal(3, Run("AnsatSDRegel_SH_timer", SD, 20250601))
        Assert.Equal(0, Run("AnsatSDRegel_SH_timer", SD, 20260101))
        Assert.Equal(0, Run("AnsatSDRegel_SH_timer", Nothing, 20240315))
    End Sub

    <Fact>
    Public Sub TimeField_TakesDigitsColonAndEditingKeysOnly()
        Dim Tast = Function(c As Char)
                       Dim e As New KeyPressEventArgs(c)
                       Run("MTTKoderRetteDGV_txtTelNo_KeyPress", New TextBox, e)
                       Return e.Handled
                   End Function
        ' Handled False lets the key through: digits, colon and backspace (ChrW(8)) pass, while
        ' letters and minus are swallowed.
        Assert.False(Tast("7"c))
        Assert.False(Tast(":"c))
        Assert.False(Tast(ChrW(8)))
        Assert.True(Tast("a"c))
        Assert.True(Tast("-"c))
    End Sub

    <Fact>
    Public Sub WorkTimeSort_KeepsAnIdThatIsPartOfAnIdBeforeIt()
        ' Id 12 leads (category 1), id 2 works (category 2): 2 is no entry of the leaders' list.
        Dim Sorter = GetType(ParameterGrouddata).Assembly.GetType("NORNETIX.Plan_Funk_Funk").GetMethod("Sorter_alfabetisk_arbejdstid")
        Assert.Equal("12,2", Sorter.Invoke(Nothing, New Object() {"12,2", "12|1,2|2", ""}))
    End Sub

    <Fact>
    Public Sub RemoveTimeInText_RemovesTwoTimePartsSideBySide()
        Assert.Equal("Kursus", Run("RemoveTimeInText", "Kursus (7:30-12:00)(13:00-15:30)", False))
    End Sub

    <Fact>
    Public Sub PlanAnsat_FiveFieldLine_IsPaddedLikeATenFieldLine()
        Dim SD As String = ",20240101|20241231|10001|10000|33305|M|01,"
        Assert.Equal("1|20240101|20241231|0|Tj: 10001|1.0000|2||1|M|01|100|110|A1", Run("GetPlanAnsatFromPlanAnsatSD_Plustid", "1", ",1|20240101|30000101|0|Tj: 10001", SD, "100", "110", "A1", ""))
    End Sub

    <Fact>
    Public Sub Lonnummer_KeepsANumberThatIsPartOfAnEarlierOne()
        ' Although 1234 is the start of 12345, both numbers are returned, joined by " / " in input
        ' order.
        Assert.Equal("Tj: 12345 / Tj: 1234", Run("Find_lonnummer", New String() {"1|20240101|30000101|0|Tj: 12345", "2|20240101|30000101|0|Tj: 1234"}, 20240601, 20240601, "0"))
    End Sub
End Class
