' The caller passes the current staff, plan, start date, weeks, profile and locked weeks, which
' Gem stores unchanged. On opening and after each save or delete, Udfyld lists the saves of this
' site and plan, newest first. Indlaes reads the chosen save by the hidden Id1, fills the Loaded
' properties and sets DialogResult to OK. A caller showing the window as a dialog therefore reads
' those properties only after OK, and DidSave tells it whether anything was stored meanwhile.
Imports System.Data.SqlClient
Imports Newtonsoft.Json

''' <summary>
''' The schedules saved from AutoStart for a plan (Plan_Autoroaster_SavedSchedules): "Gem" stores
''' the staff with their shifts (JSON), start date, weeks, profile and locked weeks under a name;
''' "Indlæs" hands the chosen one back (LoadedStaff ..) and closes with OK; "Slet" removes it.
''' </summary>
Public Class SavedSchedulesManager
    Inherits Form
    Public Property DidSave As Boolean
    Public Property LoadedStaff As List(Of SchedulerModuleV2.EmployeeInfo)
    Public Property LoadedLockedWeeksBitmap As Long
    Public Property LoadedFromDate As Integer
    Public Property LoadedWeeks As Integer
    Private ReadOnly Staff As List(Of SchedulerModuleV2.EmployeeInfo), Plannr As String, FromDate As Integer, Weeks As Integer, Profil As String, LockedWeeks As Long
    Private WithEvents Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly Navn As New TextBox With {.Width = 200}
    Private WithEvents Gem As New Button With {.Text = "Gem"}
    Private WithEvents Indlaes As New Button With {.Text = "Indlæs"}
    Private WithEvents Slet As New Button With {.Text = "Slet"}

    Public Sub New(staff As List(Of SchedulerModuleV2.EmployeeInfo), plannr As String, fromDate As Integer, weeks As Integer, profil As String, lockedWeeks As Long)
        ' Me. is needed because VB names are not case sensitive, so each parameter hides its field
        ' of the same name.
        Me.Staff = staff : Me.Plannr = plannr : Me.FromDate = fromDate : Me.Weeks = weeks : Me.Profil = profil : Me.LockedWeeks = lockedWeeks
        Text = "Gemte planer"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(600, 400)
        Dim Knapper As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
        Knapper.Controls.AddRange({Navn, Gem, Indlaes, Slet})
        Controls.AddRange({Grid, Knapper})
        For Each k As String In {"Id1", "Navn", "Profil", "Fra", "Uger", "Gemt", "Gemt af"}
            Grid.Columns.Add(k, k)
        Next
        ' Id1 stays in the grid, hidden, because Indlaes and Slet find the save by it.
        Grid.Columns("Id1").Visible = False
        ' With no staff there is nothing to store, so only loading and deleting are offered.
        Gem.Enabled = staff IsNot Nothing AndAlso staff.Count > 0
    End Sub

    Private Sub Udfyld() Handles MyBase.Load
        Grid.Rows.Clear()
        ' Plannr must be numeric text, because CInt throws on anything else.
        For Each r As DataRow In connect_db.SQL_conV2("SELECT Id1, Navn, Profil, FromDate, Weeks, Gemt, GemtAf FROM Plan_Autoroaster_SavedSchedules WHERE Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY Gemt DESC", "Gemte", "SavedSchedulesManager",
                {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr))}).Tables("Gemte").Rows
            Grid.Rows.Add(r("Id1"), r("Navn"), r("Profil"), r("FromDate"), r("Weeks"), r("Gemt"), r("GemtAf"))
        Next
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        If Navn.Text.Trim = "" Then
            MsgBox("Skriv et navn")
            Return
        End If
        ' References back into an object already being written are skipped instead of making the
        ' serializer throw.
        Dim Json As String = JsonConvert.SerializeObject(Staff, New JsonSerializerSettings With {.ReferenceLoopHandling = ReferenceLoopHandling.Ignore})
        ' GemtAf is the logged-on user's name, or empty when nobody is logged on; Gemt is the
        ' local time now.
        connect_db.SQL_command("INSERT INTO Plan_Autoroaster_SavedSchedules (Lnogle, Aplan, Navn, Profil, FromDate, Weeks, LockedWeeks, Staff, Gemt, GemtAf) VALUES (@Lnogle, @Aplan, @Navn, @Profil, @FromDate, @Weeks, @Locked, @Staff, @Gemt, @GemtAf)", "SavedSchedulesManager",
            {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Navn", Navn.Text.Trim), New SqlParameter("@Profil", If(Profil, "")), New SqlParameter("@FromDate", FromDate), New SqlParameter("@Weeks", Weeks),
             New SqlParameter("@Locked", LockedWeeks), New SqlParameter("@Staff", Json), New SqlParameter("@Gemt", Now), New SqlParameter("@GemtAf", If(Logon_user Is Nothing, "", Logon_user.Navn))})
        DidSave = True
        Navn.Text = ""
        Udfyld()
    End Sub

    ''' <summary>
    ''' A double-click in the grid also loads, using the current row.
    ''' </summary>
    Private Sub Indlaes_Click(sender As Object, e As EventArgs) Handles Indlaes.Click, Grid.CellDoubleClick
        If Grid.CurrentRow Is Nothing Then Return
        Dim t As DataTable = connect_db.SQL_conV2("SELECT Staff, FromDate, Weeks, LockedWeeks FROM Plan_Autoroaster_SavedSchedules WHERE Id1 = @Id1", "Gemt", "SavedSchedulesManager", {New SqlParameter("@Id1", CInt(Grid.CurrentRow.Cells("Id1").Value))}).Tables("Gemt")
        ' A save deleted since the list was read gives no rows, and the window stays open without
        ' loading anything.
        If t.Rows.Count = 0 Then Return
        LoadedStaff = JsonConvert.DeserializeObject(Of List(Of SchedulerModuleV2.EmployeeInfo))(t.Rows(0)("Staff").ToString)
        LoadedFromDate = CInt(t.Rows(0)("FromDate"))
        LoadedWeeks = CInt(t.Rows(0)("Weeks"))
        ' A NULL LockedWeeks becomes 0, a bitmap with no week set.
        LoadedLockedWeeksBitmap = If(IsDBNull(t.Rows(0)("LockedWeeks")), 0L, CLng(t.Rows(0)("LockedWeeks")))
        ' Setting DialogResult closes a window shown as a dialog and returns OK to the caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Slet_Click(sender As Object, e As EventArgs) Handles Slet.Click
        ' OrElse skips the question when no row is chosen; any answer but Yes leaves the save in
        ' place.
        If Grid.CurrentRow Is Nothing OrElse MsgBox("Slet " & Grid.CurrentRow.Cells("Navn").Value.ToString & "?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return
        connect_db.SQL_command("DELETE FROM Plan_Autoroaster_SavedSchedules WHERE Id1 = @Id1", "SavedSchedulesManager", {New SqlParameter("@Id1", CInt(Grid.CurrentRow.Cells("Id1").Value))})
        Udfyld()
    End Sub
End Class
