Imports System.Data.SqlClient

''' <summary>
''' Today on all the department's plans: a grid "Plan" &amp; plan id per plan, a row per function
''' of the day with the people in it (Dag1 keeps the plan cell as stored). CheckInCodes and
''' NorneTix_Koder_Plan hold each plan's check-ins and codes of the day, by plan id.
''' </summary>
Public Class Planer_flere
    Inherits Form
    Public CheckInCodes(100) As String
    Public NorneTix_Koder_Plan(100) As String
    ''' <summary>
    ''' The presence codes (category 0), each followed by a comma.
    ''' </summary>
    Public AktivFremmode As String = ","
    Public exchange_ListBox As New ListBox With {.Visible = False}

    Private Sub Planer_flere_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Arbejdsplaner " & Today.ToShortDateString
        AutoScroll = True
        WindowState = FormWindowState.Maximized
        Controls.Add(exchange_ListBox)
        AddHandler exchange_ListBox.MouseLeave, AddressOf Planer_flere_sub.Leave_exchange_read
        For j As Integer = 0 To maxMTTKoder - 1
            If MTTKoder(j, 4) = "0" Then AktivFremmode &= MTTKoder(j, 1) & ","
        Next
        Dim p() As SqlParameter = {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Dato", CInt(datotodate(Today)))}
        Dim Admin As DataTable = connect_db.SQL_con("SELECT Aplan, Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Funktions_Start <= @Dato AND Funktions_Slut >= @Dato ORDER BY Gruppenr", "Admin", "Planer_flere", p).Tables("Admin")
        Dim Uge As DataTable = connect_db.SQL_con("SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato = @Dato", "Ugeplan", "Planer_flere", p).Tables("Ugeplan")
        Dim Top As Integer = 5
        For Each u As DataRow In Uge.Rows
            Dim Id As Integer = CInt(u("Aplan"))
            CheckInCodes(Id) = u("CheckIn").ToString
            NorneTix_Koder_Plan(Id) = u("Koder_I_Nornetix").ToString
            Dim g As New DataGridView With {.Name = "Plan" & Id, .Left = 5, .Top = Top + 20, .Width = 700, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
            g.Columns.Add("Nr", "Nr")
            g.Columns.Add("Funktion", "Funktion")
            g.Columns.Add("Personer", "Personer")
            g.Columns.Add("Dag1", "Dag1")
            g.Columns("Nr").Visible = False
            g.Columns("Dag1").Visible = False
            g.Columns("Personer").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            For Each a As DataRow In Admin.Select("Aplan = " & Id)
                Dim Celle As String = u("r" & a("Nr").ToString).ToString
                g.Rows.Add(a("Nr"), a("Navn"), String.Join(", ", All_Users.GetAllId1_fromCell(Celle).Select(Function(i) Id1toNavn(i))), Celle)
            Next
            g.Height = g.ColumnHeadersHeight + g.Rows.Count * g.RowTemplate.Height + 3
            Controls.Add(New Label With {.Left = 5, .Top = Top, .AutoSize = True, .Text = Id2Plan(Id), .Font = New Font(Font, FontStyle.Bold)})
            Controls.Add(g)
            Top = g.Bottom + 10
        Next
    End Sub
End Class
