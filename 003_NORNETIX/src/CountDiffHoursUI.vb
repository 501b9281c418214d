''' <summary>
''' Recounts the employees' balance differences (CountDiffHours.rv: the hours of the codes set in
''' NorneTix against the codes read from the salary list, kept in Bruger_planer.DiffHours). The
''' window lets the planner pick the employees of Plan_new's plan.
''' </summary>
Public Class CountDiffHoursUI
    Inherits Form
    Private ReadOnly Ansatte As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "FullName"}
    Private WithEvents Opdater As New Button With {.Dock = DockStyle.Bottom, .Text = "Opdater saldi"}

    Public Sub New()
        Text = "Opdater saldi"
        ClientSize = New Size(350, 450)
        Controls.AddRange({Ansatte, Opdater})
    End Sub

    Private Shared Function PaaPlanen(Plannr As Integer, Fra As Integer, Til As Integer) As String
        Return "-" & String.Join("-", All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(Plannr, Fra, Til).Select(Function(u) u.Id1)) & "-"
    End Function

    ''' <summary>
    ''' With CountSaldi recounts the employees in Personer ("-Id1-Id1-"), or with "0" everybody on
    ''' the plan this year.
    ''' </summary>
    Public Shared Sub UpdateSaldi(CountSaldi As Boolean, Plannr As Object, Personer As String)
        If Not CountSaldi Then Return
        If Personer = "0" Then Personer = PaaPlanen(CInt(Plannr), CInt(Today.Year & "0101"), CInt(Today.Year & "1231"))
        If Personer.Trim("-"c) <> "" Then CountDiffHours.rv(Personer, CInt(Plannr))
    End Sub

    ''' <summary>
    ''' Recounts everybody on the plan from Fra to Til; without StopWait it runs in the background.
    ''' Year and NormId are not needed for the count.
    ''' </summary>
    Public Shared Sub UpdateAllPersonOnPlan(Plannr As Object, Year As String, StopWait As Boolean, NormId As Integer, Fra As Object, Til As Object)
        Dim Personer As String = PaaPlanen(CInt(Plannr), CInt(Fra), CInt(Til))
        If Personer.Trim("-"c) = "" Then Return
        If StopWait Then
            CountDiffHours.rv(Personer, CInt(Plannr))
        Else
            Dim t As New Threading.Thread(Sub() CountDiffHours.rv(Personer, CInt(Plannr))) With {.IsBackground = True}
            t.Start()
        End If
    End Sub

    Private Sub CountDiffHoursUI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(Plan_new.plannr, CInt(Today.Year & "0101"), CInt(Today.Year & "1231")).OrderBy(Function(x) x.Navn)
            Ansatte.Items.Add(New GroupItem(u.Navn & " (" & u.ID & ")", CStr(u.Id1)), True)
        Next
    End Sub

    Private Sub Opdater_Click(sender As Object, e As EventArgs) Handles Opdater.Click
        Cursor = Cursors.WaitCursor
        Dim Personer As String = "-" & String.Join("-", Ansatte.CheckedItems.Cast(Of GroupItem).Select(Function(c) c.ShortName)) & "-"
        If Personer.Trim("-"c) <> "" Then CountDiffHours.rv(Personer, Plan_new.plannr)
        Cursor = Cursors.Default
        Close()
    End Sub
End Class
