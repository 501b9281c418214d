Imports System.Data.SqlClient

''' <summary>
''' The planner's approval of the check-ins and check-outs of plan Plannr on one day
''' (CheckInOutFlex): a row a person with his entries that are not cancelled and his flex of the day;
''' "Godkend" writes who approved and when into LogsCheck of the chosen rows.
''' </summary>
Public Class AccpetUsersCheckInOut
    Inherits Form
    Public Shared Plannr As String = ""
    Private WithEvents Dag As New DateTimePicker With {.Dock = DockStyle.Top, .Format = DateTimePickerFormat.Long}
    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents Godkend As New Button With {.Dock = DockStyle.Bottom, .Text = "Godkend"}

    Public Sub New()
        Text = "Godkend check ind/ud"
        ClientSize = New Size(700, 400)
        Controls.AddRange({Grid, Dag, Godkend})
        For Each k As String In {"Id1", "Navn", "Ind/ud", "Flex", "Godkendt"}
            Grid.Columns.Add(k, k)
        Next
        Grid.Columns("Id1").Visible = False
    End Sub

    Private Sub Udfyld() Handles Dag.ValueChanged, MyBase.Load
        Grid.Rows.Clear()
        Dim t As DataTable = connect_db.SQL_conV2("SELECT Id1, UserID, Logs, FlexTimeDay, LogsCheck FROM CheckInOutFlex WHERE Plannr = @Plannr AND Lnogle = @Lnogle AND Dato = @Dato ORDER BY UserID", "Logs", "AccpetUsersCheckInOut",
            {New SqlParameter("@Plannr", CInt(Plannr)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Dato", CInt(datotodate(Dag.Value)))}).Tables("Logs")
        For Each r As DataRow In t.Rows
            ' An entry is "time stamp|CheckIn or CheckOut|time|coordinate|cancelled".
            Dim Poster = r("Logs").ToString.Split(Chr(255)).Select(Function(l) l.Split("|"c)).Where(Function(l) l.Length > 4 AndAlso l(4) <> "True").Select(Function(l) l(1) & " " & l(2))
            Grid.Rows.Add(r("Id1"), Id1toNavn(r("UserID").ToString), String.Join(", ", Poster), r("FlexTimeDay"), r("LogsCheck"))
        Next
    End Sub

    Private Sub Godkend_Click(sender As Object, e As EventArgs) Handles Godkend.Click
        For Each r As DataGridViewRow In Grid.SelectedRows
            connect_db.SQL_command("UPDATE CheckInOutFlex SET LogsCheck = @Check WHERE Id1 = @Id1", "AccpetUsersCheckInOut",
                {New SqlParameter("@Check", "Godkendt af " & Logon_user.Navn & " " & Now.ToString("g")), New SqlParameter("@Id1", CInt(r.Cells("Id1").Value))})
        Next
        Udfyld()
    End Sub
End Class
