Imports System.Data.SqlClient

''' <summary>
''' Load times of the plan windows (table HastigshedsTest, read by AdminPanel's speed test). The
''' windows time their loading in StopWatch_tag as "seconds" + step + "|" entries (step Ugeplan =
''' the window, Norm, WR = working rules, A = head count); SaveTest stores one row once every step
''' has been timed. The window lists the department's latest rows.
''' </summary>
Public Class HastighedsTest
    Inherits Form
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}

    Public Sub New()
        Text = "Hastighedstest"
        ClientSize = New Size(900, 500)
        Controls.Add(Grid)
    End Sub

    Private Sub HastighedsTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Grid.DataSource = connect_db.SQL_con("SELECT TOP 200 Dat, Time, Form, Aplan, PlanDato, LoadForm, LoadNorm, LoadWorkRules, LoadAvCount, Citrix FROM HastigshedsTest WHERE Lnogle = @Lnogle ORDER BY Dat DESC, Time DESC", "Test", "HastighedsTest", {New SqlParameter("@Lnogle", If(Ln, ""))}).Tables("Test")
    End Sub

    ''' <summary>
    ''' "CON" on a PC, "ICA" in a Citrix session: the first letters of the session's name.
    ''' </summary>
    Public Shared Function Session() As String
        Dim s As String = If(Environment.GetEnvironmentVariable("SESSIONNAME"), "Console")
        Return If(s.Length >= 3, s.Substring(0, 3).ToUpper, "CON")
    End Function

    ''' <summary>
    ''' Stores the timings in Sender.StopWatch_tag for the plan and date in Plan_Week_StopWatch
    ''' ("plannr|date|..."), then empties the tag so the load is stored only once.
    ''' </summary>
    Public Shared Sub SaveTest(Sender As Object)
        Dim t As New Dictionary(Of String, String) From {{"Ugeplan", ""}, {"Norm", ""}, {"WR", ""}, {"A", ""}}
        For Each Del As String In CStr(Sender.StopWatch_tag).Split("|"c)
            Dim m = System.Text.RegularExpressions.Regex.Match(Del, "^([0-9.,]+)([A-Za-z]+)$")
            If m.Success AndAlso t.ContainsKey(m.Groups(2).Value) Then t(m.Groups(2).Value) = m.Groups(1).Value
        Next
        Dim Uge() As String = (CStr(Sender.Plan_Week_StopWatch) & "||").Split("|"c)
        Sender.StopWatch_tag = ""
        SaveTestLokal(TopInst, Inst, AfdInst, Ln, Val(Uge(0)), Val(Uge(1)), datotodate(Now), Now.ToString("HHmmss"), Sender.Name, t("Ugeplan"), t("Norm"), t("WR"), t("A"), Session(), If(Logon_user Is Nothing, 0, Logon_user.Id1), 0)
    End Sub

    Public Shared Sub SaveTestLokal(TopInst As String, Inst As String, AfdInst As String, Lnogle As String, Aplan As Integer, PlanDato As Integer, Dat As Integer, Time As String, Form As String, LoadForm As String, LoadNorm As String, LoadWorkRules As String, LoadAvCount As String, Citrix As String, UserID As Integer, Antal As Integer)
        If Citrix = "" Then Citrix = Session()
        Dim v As Object() = {TopInst, Inst, AfdInst, Lnogle, Aplan, PlanDato, Dat, CInt(Time), Form, LoadForm, LoadNorm, LoadWorkRules, LoadAvCount, Citrix, UserID, Antal}
        Dim n As String() = {"TopInst", "Inst", "AfdInst", "Lnogle", "Aplan", "PlanDato", "Dat", "Time", "Form", "LoadForm", "LoadNorm", "LoadWorkRules", "LoadAvCount", "Citrix", "UserID", "Antal"}
        Dim p As SqlParameter() = n.Select(Function(k, i) New SqlParameter("@" & k, If(v(i), ""))).ToArray
        connect_db.SQL_command("INSERT INTO HastigshedsTest (" & String.Join(", ", n) & ") VALUES (@" & String.Join(", @", n) & ")", "HastighedsTest", p, False)
    End Sub
End Class
