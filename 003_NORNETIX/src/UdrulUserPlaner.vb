' The form lists every rolling plan of the given plan and type, each checked and named by start
' date and track names, and rolls the checked ones out over the chosen days. Plannr and PlanType
' must be set before it opens, because both the load and the roll-out query with them. Each
' rolling plan is passed to UdrulModul as a one-row copy from Udsnit. For each day and track, the
' entry found is split into employees and codes, converted with the plan's shift codes and saved
' for each employee. The count shown at the end adds one for each employee on each day and track.
Imports System.Data.SqlClient

''' <summary>
''' Rolls the plan's rolling plans (WishRullePlan of PlanType "NorneTix" or "WishPlan", edited in
''' Udrul_Admin) out over a period: each day every track's entry (UdrulModul.FindPersonFunktion)
''' is given to the track's employees, as their codes of the day (NorneTix) or as the planner's
''' wish code (WishPlan). A "{Rn}" entry on a NorneTix plan also puts the employee in function n.
''' </summary>
Public Class UdrulUserPlaner
    Inherits Form
    ''' <summary>
    ''' Chooses which WishRullePlan rows are read and where the codes are saved: "WishPlan" goes to
    ''' the wish planner, and any other value goes to the users' code table.
    ''' </summary>
    Public Shared PlanType As String = "NorneTix"
    Public Shared Plannr As String = ""
    Private ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private ReadOnly Til As New DateTimePicker With {.Left = 140, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Udrul As New Button With {.Left = 270, .Top = 8, .Text = "Udrul"}
    Private ReadOnly Planer As New CheckedListBox With {.Left = 10, .Top = 40, .Width = 400, .Height = 200, .CheckOnClick = True, .DisplayMember = "FullName"}
    Private Rulleplaner As DataTable

    Public Sub New()
        Text = "Udrul rulleplaner"
        ClientSize = New Size(420, 250)
        Controls.AddRange({Fra, Til, Udrul, Planer})
        ' The default period runs 28 days: Til is 27 days after Fra, and Fra is
        ' FindFirstDateInWeek of the date a week from today.
        Fra.Value = FindFirstDateInWeek(Today.AddDays(7))
        Til.Value = Fra.Value.AddDays(27)
    End Sub

    Private Function P() As SqlParameter()
        Return {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@PlanType", PlanType)}
    End Function

    Private Sub UdrulUserPlaner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Rulleplaner = connect_db.SQL_con("SELECT * FROM WishRullePlan WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND PlanType = @PlanType", "Admin", "UdrulUserPlaner", P()).Tables("Admin")
        For i As Integer = 0 To Rulleplaner.Rows.Count - 1
            ' Track names come from tracks 1 to NumberOfPersons: FindNameOfSpor's text up to the
            ' first ":" is taken and empty names are dropped. An empty NumberOfPersons gives 0
            ' through Val, and so no tracks.
            Dim Navn As String = String.Join(", ", Enumerable.Range(1, CInt(Val(Rulleplaner.Rows(i)("NumberOfPersons").ToString))).Select(Function(r) FindNameOfSpor(r, Udsnit(i)).Split(":"c)(0)).Where(Function(n) n <> ""))
            ' The item's ShortName is the row index in Rulleplaner, which Udrul_Click passes back
            ' to Udsnit; every item starts checked.
            Planer.Items.Add(New GroupItem("Rulleplan fra " & Datatodato(Rulleplaner.Rows(i)("StartFromDate")) & If(Navn = "", "", ": " & Navn), CStr(i)), True)
        Next
    End Sub

    ''' <summary>
    ''' Rolling plan i alone, as the one-row "Admin" table that UdrulModul reads.
    ''' </summary>
    Private Function Udsnit(i As Integer) As DataSet
        Dim ds As New DataSet
        ' Clone copies the columns and the table name "Admin" without any rows, and ImportRow then
        ' adds a copy of row i alone.
        Dim t As DataTable = Rulleplaner.Clone
        t.ImportRow(Rulleplaner.Rows(i))
        ds.Tables.Add(t)
        Return ds
    End Function

    Private Sub Udrul_Click(sender As Object, e As EventArgs) Handles Udrul.Click
        Cursor = Cursors.WaitCursor
        ' The plan's shift codes are read once for the whole roll-out and passed to every
        ' conversion.
        Dim Vagtkoder As DataSet = connect_db.SQL_con("SELECT * FROM Ugeplan_Koder WHERE Lnogle = @Lnogle AND Aplan = @Aplan", "Koder", "UdrulUserPlaner", P())
        Dim Antal As Integer = 0
        For Each Valgt As GroupItem In Planer.CheckedItems
            Dim ds As DataSet = Udsnit(CInt(Valgt.ShortName))
            ' Both ends are included, so Fra and a Til 27 days later give 28 days.
            For d As Integer = 0 To (Til.Value.Date - Fra.Value.Date).Days
                Dim Dato As Integer = CInt(datotodate(Fra.Value.Date.AddDays(d)))
                For Spor As Integer = 1 To CInt(Val(ds.Tables("Admin").Rows(0)("NumberOfPersons").ToString))
                    ' An entry is "ids¤codes", with the ids joined by ";". For example, "12;15¤D"
                    ' gives code D to employees 12 and 15. A track whose entry has no "¤", or has
                    ' no codes, is skipped for that day.
                    Dim Del() As String = FindPersonFunktion(Dato, Spor, ds).Split("¤"c)
                    If Del.Length < 2 OrElse Del(1).Trim = "" Then Continue For
                    ' Only numeric pieces are taken, so empty pieces from a trailing ";" are
                    ' ignored.
                    For Each Id1 As String In Del(0).Split(";"c).Where(Function(x) IsNumeric(x))
                        Dim u As New SingleUser
                        All_Users.GetSingelUserFromId1(u, Id1)
                        ' The user is fetched for its Plan_Ansat, which the conversion receives
                        ' along with the codes, the day's weekday number and the shift code table.
                        Dim Koder As String = ConvertToNorneTixKoder3(Del(1), CStr(DagNrIugen(Dato)), PlanType, Nothing, Dato, Vagtkoder, u.PlanAnsat, Plannr, True, CInt(Id1))
                        If PlanType = "WishPlan" Then
                            Plan_Wish_Module.GemKoder("Planner", Id1 & Chr(255) & Koder, Dato, CInt(Plannr), CInt(Id1), Plan_Wish_Planner.FunktionValue)
                        Else
                            CodeToFromDB.SaveCodeToUserCodeDBV2(CInt(Plannr), CInt(Id1), Dato, Koder)
                            ' Every "{Rn}" in the codes appends "[Id1]" to column rn of that day's
                            ' Ugeplan row, and the CInt on the captured digits keeps the column
                            ' name numeric. The NOT LIKE test, where "[[]" matches a literal
                            ' bracket, stops the same employee from being added twice. For
                            ' example, "{R4}" for employee 12 appends "[12]" to r4 unless r4
                            ' already holds "[12]".
                            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(Del(1), "\{R(\d+)\}")
                                connect_db.SQL_command("UPDATE Ugeplan SET [r" & CInt(m.Groups(1).Value) & "] = ISNULL([r" & CInt(m.Groups(1).Value) & "], '') + @Id WHERE Dato = @Dato AND Aplan = @Aplan AND Lnogle = @Lnogle AND ISNULL([r" & CInt(m.Groups(1).Value) & "], '') NOT LIKE @Soeg", "UdrulUserPlaner",
                                    P().Concat({New SqlParameter("@Id", "[" & Id1 & "]"), New SqlParameter("@Dato", Dato), New SqlParameter("@Soeg", "%[[]" & Id1 & "]%")}).ToArray)
                            Next
                        End If
                        Antal += 1
                    Next
                Next
            Next
        Next
        Cursor = Cursors.Default
        MsgBox(Antal & " dage er udrullet")
        Close()
    End Sub
End Class
