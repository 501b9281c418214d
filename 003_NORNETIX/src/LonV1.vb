' Lists, for a chosen week, each employee-day of the approvable departments whose NorneTix codes
' differ from the codes already sent, and marks those days sent. Load builds the department list
' once from AfdCode and the user's SallaryApprove string, then sets the week picker, and
' Uge_ValueChanged fills the grid from User_Codes. Godkend_Click copies each listed day's Nornetix
' column into its Sent column, using the hidden Id and Dag cells, and then reloads the grid.
' AfdCode and Plannr are shared and must be set before the form loads.
Imports System.Data.SqlClient

''' <summary>
''' Approves a week of the plan's department(s) for salary: the employees' days whose codes in
''' NorneTix (User_Codes DayNNornetix) are not yet sent (DayNSent) are listed, and Godkend marks
''' them sent. AfdCode is the plan's departments as Plan_new reads them ("Inst#Afd,Afd,...", the
''' Inst carrying over); only the departments the user may approve (SallaryApprove) are used.
''' </summary>
Public Class LonV1
    Inherits Form
    Public Shared AfdCode As String = ""
    Public Shared Plannr As String = ""
    Private WithEvents Uge As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Godkend As New Button With {.Left = 140, .Top = 8, .Text = "Godkend", .Width = 90}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 780, .Height = 400, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' Pairs of (Inst, Afd). This stays empty until Load filters them, so a week change before Load
    ''' lists nothing.
    ''' </summary>
    Private Afdelinger As New List(Of String())

    Public Sub New()
        Text = "Godkend til løn"
        ClientSize = New Size(800, 450)
        Controls.AddRange({Uge, Godkend, Grid})
        For Each k As String In {"Id", "Dag", "Medarbejder", "Dato", "Koder", "Sendt"}
            Grid.Columns.Add(k, k)
        Next
        ' These cells are hidden but still carry the row key and day number that Godkend_Click
        ' needs.
        Grid.Columns("Id").Visible = False
        Grid.Columns("Dag").Visible = False
    End Sub

    ''' <summary>
    ''' "Inst#Afd,Afd" as (Inst, Afd) pairs, the Inst carrying over to the entries after it.
    ''' </summary>
    Public Shared Function Afdelingsliste(Koder As String, Inst As String) As List(Of String())
        ' For example, "H1#A,B,H2#C" with Inst "" gives (H1,A), (H1,B), (H2,C). Entries before any
        ' "#" use the Inst passed in, and a Nothing Koder gives an empty list.
        Dim l As New List(Of String())
        For Each a As String In If(Koder, "").Split(","c)
            If InStr(a, "#") > 0 Then
                Inst = a.Split("#"c)(0)
                a = a.Split("#"c)(1)
            End If
            ' Blank entries, and entries with no Inst yet known, are dropped.
            If a.Trim <> "" AndAlso Inst <> "" Then l.Add({Inst, a.Trim})
        Next
        Return l
    End Function

    Private Sub LonV1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Godkend til løn - " & Id2Plan(Plannr)
        ' The user's list is wrapped in pipes so that a pattern matches a whole entry.
        Dim Godkender As String = "|" & Logon_user.SallaryApprove & "|"
        ' A pair is kept if the list holds "|Inst\Afd|" or "Inst#Afd|". With "H1\A|H2#C" both
        ' (H1,A) and (H2,C) pass.
        Afdelinger = Afdelingsliste(AfdCode, ParameterGrouddata.Inst).Where(Function(a) InStr(Godkender, "|" & a(0) & "\" & a(1) & "|") > 0 OrElse InStr(Godkender, a(0) & "#" & a(1) & "|") > 0).ToList
        ' Moving the picker to last week's Monday fires ValueChanged when the value changes, which
        ' fills the grid.
        Uge.Value = FindFirstDateInWeek(Today.AddDays(-7))
    End Sub

    Private Sub Uge_ValueChanged(sender As Object, e As EventArgs) Handles Uge.ValueChanged
        Grid.Rows.Clear()
        Dim Mandag As Date = FindFirstDateInWeek(Uge.Value)
        For Each a In Afdelinger
            ' MondayDate is stored as the integer that datotodate gives, and Del = '0' leaves out
            ' deleted rows.
            Dim t As DataTable = connect_db.SQL_con("SELECT * FROM User_Codes WHERE Inst = @Inst AND AfdCode = @Afd AND MondayDate = @Mandag AND Del = '0'", "Koder", "LonV1", {New SqlParameter("@Inst", a(0)), New SqlParameter("@Afd", a(1)), New SqlParameter("@Mandag", CInt(datotodate(Mandag)))}).Tables("Koder")
            For Each r As DataRow In t.Rows
                Dim u As New SingleUser
                ' An employee that isn't found keeps an empty Navn, so the Tjnr is shown instead.
                All_Users.GetSingelUserFromTjnrAfcode(u, r("Tjnr").ToString, a(1))
                For d As Integer = 1 To 7
                    ' Day d lands on Mandag plus d-1, so d = 3 is Wednesday. A day is listed
                    ' whenever the two code strings differ in any way.
                    If r("Day" & d & "Nornetix").ToString <> r("Day" & d & "Sent").ToString Then Grid.Rows.Add(r("Id1"), d, If(u.Navn = "", r("Tjnr").ToString, u.Navn), Mandag.AddDays(d - 1).ToShortDateString, r("Day" & d & "Nornetix").ToString, r("Day" & d & "Sent").ToString)
                Next
            Next
        Next
    End Sub

    Private Sub Godkend_Click(sender As Object, e As EventArgs) Handles Godkend.Click
        ' Every listed row is approved, whatever is selected.
        For Each r As DataGridViewRow In Grid.Rows
            Dim d As Integer = CInt(r.Cells("Dag").Value)
            ' d is 1 to 7, so the column is Day1Sent to Day7Sent. The current database value of
            ' Nornetix is copied, not the text shown in the grid.
            connect_db.SQL_command("UPDATE User_Codes SET Day" & d & "Sent = Day" & d & "Nornetix WHERE Id1 = @Id1", "LonV1", {New SqlParameter("@Id1", r.Cells("Id").Value)})
        Next
        ' Approved days now match their sent codes, so they drop out of the list.
        Uge_ValueChanged(Nothing, Nothing)
    End Sub
End Class
