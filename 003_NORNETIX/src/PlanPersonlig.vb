Imports System.Data.SqlClient

''' <summary>
''' The logged-on user's month: for each week a row of dates and a row of the day's functions and
''' codes on every plan, with the user's Outlook appointments added by Get_kalender or
''' Get_kalender_EWS. Cells' Tags hold the yyyymmdd date; sogtext lists the added appointments as
''' "row|column|text|Outlook" entries ending in Chr(255).
''' </summary>
Public Class PlanPersonlig
    Inherits Form
    Public Monthview As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public RichTextBox1 As New RichTextBox With {.Visible = False}
    Public dayView1 As New Calendar.DayView With {.DaysToShow = 7, .Visible = False}
    Public m_Appointments As New List(Of Calendar.Appointment)
    Public sogtext As String = ""

    Public Sub New()
        Controls.AddRange({Monthview, RichTextBox1, dayView1})
        Monthview.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Monthview.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        WindowState = FormWindowState.Maximized
    End Sub

    Private Sub PlanPersonlig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Fra As Date = FindFirstDateInWeek(New Date(Today.Year, Today.Month, 1))
        Dim Til As Date = Fra.AddDays(41)
        Text = "Personlig plan - " & Logon_user.Navn
        Monthview.Columns.Add("Uge", "Uge")
        For d As Integer = 0 To 6
            Monthview.Columns.Add("D" & d, Dagiugen((d + 1) Mod 7, True))
        Next
        For w As Integer = 0 To 5
            Monthview.Rows.Add("Uge " & Date2Weeknumber(Fra.AddDays(w * 7)))
            Monthview.Rows.Add()
            For d As Integer = 1 To 7
                Dim Dag As Date = Fra.AddDays(w * 7 + d - 1)
                Monthview.Rows(w * 2).Cells(d).Value = Dag.ToShortDateString
                Monthview.Rows(w * 2).Cells(d).Tag = CInt(datotodate(Dag))
                Monthview.Rows(w * 2 + 1).Cells(d).Tag = CInt(datotodate(Dag))
                Monthview.Rows(w * 2 + 1).Cells(d).Value = ""
            Next
        Next
        Dim p() As SqlParameter = {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", CInt(datotodate(Fra))), New SqlParameter("@Til", CInt(datotodate(Til)))}
        Dim Admin As DataTable = connect_db.SQL_con("SELECT Aplan, Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Funktions_Slut >= @Fra AND Funktions_Start <= @Til", "Admin", "PlanPersonlig", p).Tables("Admin")
        Dim Uge As DataTable = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til", "Ugeplan", "PlanPersonlig", p).Tables("Ugeplan")
        ' From UserCodeTableFromDate on the user's codes are kept in User_Codes, not in the plan's Koder_I_Nornetix.
        Dim Brugerkoder(,) As String = CodeToFromDB.GetUserCodeFromDB(42, {CStr(Logon_user.Id1)}, CInt(datotodate(Fra)))
        For Each u As DataRow In Uge.Rows
            Dim Tekst As String = ""
            For Each a As DataRow In Admin.Select("Aplan = " & u("Aplan").ToString)
                Dim Celle As String = u("r" & a("Nr").ToString).ToString
                If InStr(Celle, "[" & Logon_user.Id1 & "]") > 0 Then Tekst &= a("Navn").ToString & " " & Get_text_after_userId1(Celle, Logon_user.Id1) & vbCrLf
            Next
            Dim n As Integer = (datetodato(u("Dato")) - Fra).Days
            Dim Koder As String = u("Koder_I_Nornetix").ToString
            ' The day's codes are the person's, not a plan's: they are shown with the first plan of the day only.
            If UserCodeTableFromDate <= CInt(u("Dato")) Then Koder = Brugerkoder(n, 0) : Brugerkoder(n, 0) = ","
            Dim k() As String = Plan_funk.Hent_Brugers_koder_i_dag(Logon_user.Id1, Koder).ToString.Split("|"c)
            For i As Integer = 2 To k.Length - 3 Step 3
                If k(i + 2) <> "" Then Tekst &= FormaterTid(k(i)) & "-" & FormaterTid(k(i + 1)) & " " & k(i + 2) & vbCrLf
            Next
            If Tekst <> "" Then Monthview.Rows((n \ 7) * 2 + 1).Cells(n Mod 7 + 1).Value &= Id2Plan(u("Aplan")) & ": " & Tekst
        Next
        If EWS Then Get_kalender_EWS.Udfyld_Outlook_maaned() Else Get_kalender.Udfyld_Outlook_maaned()
    End Sub
End Class
