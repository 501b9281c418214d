' Fills and edits three pairs of grids on the admin form: one pair for plan super-user access, one
' for info-module approval and one for salary approval. Each Udfyld_ method rebuilds both grids of
' its pair from two parameterised queries on Bruger_a joined to Bruger_planer, limited to
' Me.Lnogle and active users. The first grid lists users whose permission field is non-empty, and
' the second lists users to pick from. For each pair, a button handler copies the picked user into
' the first grid unless that user is already there, and a text box filters the pick list by name.
' The super-user loader also reads plan ids and names from DataGridView2, so plans are shown by
' name only if DataGridView2 already lists them.
Imports System.Data.SqlClient
Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds AdgangDGV (users holding plan super-user rights) and AlleAdgangDGV (the pick list).
    ''' Columns are dropped and added again on each call, so repeated calls don't stack duplicate
    ''' columns. Hidden columns in AdgangDGV keep the raw Super and SuperUser strings beside the
    ''' readable Planer and Admin cells.
    ''' </summary>
    Private Sub Udfyld_SuperUsers()
        AlleAdgangDGV.Rows.Clear()
        AlleAdgangDGV.Columns.Clear()
        AdgangDGV.Rows.Clear()
        AdgangDGV.Columns.Clear()
        AlleAdgangDGV.Columns.Add("Id1", "Id1")
        AlleAdgangDGV.Columns.Item("Id1").Visible = False
        AlleAdgangDGV.Columns.Add("Navn", "Navn")
        AdgangDGV.Columns.Add("Id1", "Id1")
        AdgangDGV.Columns.Add("Navn", "Navn")
        AdgangDGV.Columns.Add("Super", "Super")
        AdgangDGV.Columns.Add("SuperUser", "SuperUser")
        AdgangDGV.Columns.Add("Planer", "Planer")
        AdgangDGV.Columns.Add("Admin", "Admin")
        AdgangDGV.Columns.Item("Id1").Visible = False
        AdgangDGV.Columns.Item("Super").Visible = False
        AdgangDGV.Columns.Item("SuperUser").Visible = False
        AdgangDGV.Columns.Item("Admin").Width = 50
        ' Clearing the filter runs TextBox2_TextChanged against the now empty pick list, so it
        ' does nothing. Rows added below start visible, which matches the empty filter.
        TextBox2.Text = ""
        TextBox2.Refresh()

        Dim Sql As String = ""
        ' AND binds tighter than OR, so a row qualifies through either of two complete branches: a
        ' non-empty Super value, or a SuperUser value that is neither empty nor '-'. Both branches
        ' repeat the Lnogle, active and not-admin conditions, so any new condition has to be added
        ' to each.
        Sql = "SELECT Id1,Navn,Super,SuperUser , id,FatherID,UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and Super <> '' " &
            "  and LOWER(Bruger) not like 'admin%' " &
            " and SuperUser not like '%-ADMIN-%' " &
            "  and Aktive = 1 " &
            " or Lnogle = @Lnogle and SuperUser <> '' " &
            " AND (Bruger_planer.SuperUser <> '-') " &
            " and  LOWER(Bruger) not like 'admin%' " &
            "  and SuperUser not like '%-ADMIN-%' " &
            "  and Aktive = 1 " &
            "order By Navn"
        ' The Using block disposes the connection even when Fill throws. Errors here are not
        ' caught and reach the caller.
        Using con2 As New SqlConnection
        con2.ConnectionString = Conn2
        con2.Open()

        Dim da2 As SqlDataAdapter
        Dim ds As New DataSet


        da2 = New SqlDataAdapter(Sql, con2)
        ' If() replaces a null Lnogle with an empty string, so the parameter always carries a
        ' value.
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))
        da2.Fill(ds, "Bruger")

        For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1 'Udfylder super user

            Dim SuperAdmin As String = ""
            ' Only a SuperUser value exactly equal to "-1-" puts X in the Admin column. Any other
            ' value, including a longer one that contains -1-, leaves it blank.
            If ds.Tables("Bruger").Rows(i).Item("SuperUser").ToString = "-1-" Then
                SuperAdmin = "X"
            End If
            ' Super is treated as a dash-separated list of plan ids, each optionally followed by a
            ' suffix such as (2U) or (Ø). Dashes become Chr(255) so that each id is bracketed by a
            ' single delimiter character that is unlikely to appear in a plan name.
            Dim SuperPlan As String = ds.Tables("Bruger").Rows(i).Item("Super").ToString.Replace("-", Chr(255))
            ' For each plan row in DataGridView2, a matching id becomes "Navn (id)" and keeps any
            ' listed suffix. The delimiter required before the id stops id 1 from matching inside
            ' 12. Example, with the delimiter written as |: "|3|7(2U)|", with plan 3 named Nat and
            ' plan 7 named Dag, becomes "|Nat (3)|Dag (7) (2U)|". Ids with no DataGridView2 row,
            ' or with an unlisted suffix, stay as raw text.
            For k As Integer = 0 To DataGridView2.Rows.Count - 1
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & Chr(255), Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ")" & Chr(255))
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(1U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (1U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(2U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (2U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(3U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (3U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(4U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (4U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(5U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (5U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(6U)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (6U)")
                SuperPlan = SuperPlan.Replace(Chr(255) & DataGridView2.Rows(k).Cells("id").Value.ToString & "(Ø)", Chr(255) & DataGridView2.Rows(k).Cells("Navn").Value.ToString & " (" & DataGridView2.Rows(k).Cells("id").Value.ToString & ") (Ø)")

            Next
            ' End delimiters are trimmed before the rest become line breaks, so the cell has no
            ' blank first or last line. The example above ends as "Nat (3)" and "Dag (7) (2U)" on
            ' two lines.
            SuperPlan = SuperPlan.Trim(Chr(255))
            SuperPlan = SuperPlan.Replace(Chr(255), vbNewLine)

            ' The hidden Id1 column receives UserID, not Id1, and the click handlers compare on
            ' this value. The visible name is shown as "Navn (id)".
            AdgangDGV.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & ")", ds.Tables("Bruger").Rows(i).Item("Super"), ds.Tables("Bruger").Rows(i).Item("SuperUser").ToString, SuperPlan, SuperAdmin)
        Next

        ' The pick list holds every active user under the same Lnogle whose login doesn't start
        ' with admin and whose SuperUser has no -ADMIN- tag, whether or not they already hold
        ' rights.
        Sql = "SELECT Id1,Navn ,id,UserID,FatherID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and Aktive = 1 and  " &
            " LOWER(Bruger) not like 'admin%'  " &
            "   and SuperUser not like '%-ADMIN-%'" &
            " order By Navn"

        ' Reset drops the first result table so Fill builds Bruger afresh. Without it, the second
        ' query's rows and columns would be merged into the first table.
        ds.Reset()
        da2 = New SqlDataAdapter(Sql, con2)
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))

        da2.Fill(ds, "Bruger")

        For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1
            AlleAdgangDGV.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & ")")
        Next

        ds.Reset()
        con2.Close()
        End Using


    End Sub
    ''' <summary>
    ''' Performs the same two-grid rebuild for info-module approval. The raw InfoModulApprove string
    ''' goes into the hidden column named SallaryApprove (header Info1), and its readable form goes
    ''' into SallaryApproveSee (header Info).
    ''' </summary>
    Public Sub Udfyld_InfoModul()
        DGVInfomodulAll.Rows.Clear()
        DGVInfomodulAll.Columns.Clear()
        DGVInfomodul.Rows.Clear()
        DGVInfomodul.Columns.Clear()
        DGVInfomodulAll.Columns.Add("Id1", "Id1")
        DGVInfomodulAll.Columns.Item("Id1").Visible = False
        DGVInfomodulAll.Columns.Add("Navn", "Navn")
        DGVInfomodul.Columns.Add("Id1", "Id1")
        DGVInfomodul.Columns.Add("Navn", "Navn")
        DGVInfomodul.Columns.Add("SallaryApprove", "Info1")
        DGVInfomodul.Columns.Add("SallaryApproveSee", "Info")
        DGVInfomodul.Columns.Item("Id1").Visible = False
        DGVInfomodul.Columns.Item("SallaryApprove").Visible = False
        SogInfo.Text = ""
        SogInfo.Refresh()

        Dim Sql As String = ""
        ' Unlike the super-user query, this one does not exclude admin logins, so every active
        ' user with a non-empty InfoModulApprove is listed.
        Sql = "SELECT Id1,Navn,InfoModulApprove , AfdKode, id,FatherID,UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and InfoModulApprove <> '' " &
            "    and Aktive = 1   " &
            "order By Navn"
        Dim con2 As New SqlConnection
        con2.ConnectionString = Conn2
        con2.Open()

        Dim da2 As SqlDataAdapter
        Dim ds As New DataSet


        da2 = New SqlDataAdapter(Sql, con2)
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))
        ' Any query error is shown in a message box. The grids keep whatever rows were loaded before it, and
        ' the connection is still closed below.
        Try
            da2.Fill(ds, "Bruger")

            For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1

                Dim InfomodulApprove As String = ds.Tables("Bruger").Rows(i).Item("InfoModulApprove").ToString
                ' The value is treated as pipe-delimited: "|A|B|" is trimmed to "A|B" and shown as
                ' A and B on separate lines. A value made only of pipes gives an empty cell.
                InfomodulApprove = InfomodulApprove.Trim("|")
                InfomodulApprove = InfomodulApprove.Replace("|", vbNewLine)

                DGVInfomodul.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & ")", ds.Tables("Bruger").Rows(i).Item("InfoModulApprove").ToString, InfomodulApprove)
            Next

            ' This pick list excludes admin logins by name only, without the -ADMIN- check used
            ' for super users. It adds the department code and Tjnummer to the label, giving for
            ' example "Navn (12 / A1/345)".
            Sql = "SELECT Id1,Navn ,id,UserID,FatherID,Tjnummer,AfdKode FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and Aktive = 1 and  " &
            " LOWER(Bruger) not like 'admin%'  " &
            " order By Navn"

            ds.Reset()
            da2 = New SqlDataAdapter(Sql, con2)
            da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))

            da2.Fill(ds, "Bruger")

            For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1
                DGVInfomodulAll.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & " / " & ds.Tables("Bruger").Rows(i).Item("AfdKode") & "/" & ds.Tables("Bruger").Rows(i).Item("Tjnummer") & ")")
            Next
            ds.Reset()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        con2.Close()


    End Sub
    ''' <summary>
    ''' Performs the same rebuild for salary approval. Longodkend holds users with a non-empty
    ''' SallaryApprove: the raw value sits in the hidden column and a line-broken copy sits under
    ''' the Afd.kode header. AlleLonGodgend is the pick list.
    ''' </summary>
    Public Sub Udfyld_LonGodkend()
        AlleLonGodgend.Rows.Clear()
        AlleLonGodgend.Columns.Clear()
        Longodkend.Rows.Clear()
        Longodkend.Columns.Clear()
        AlleLonGodgend.Columns.Add("Id1", "Id1")
        AlleLonGodgend.Columns.Item("Id1").Visible = False
        AlleLonGodgend.Columns.Add("Navn", "Navn")
        Longodkend.Columns.Add("Id1", "Id1")
        Longodkend.Columns.Add("Navn", "Navn")
        Longodkend.Columns.Add("SallaryApprove", "SallaryApprove")
        Longodkend.Columns.Add("SallaryApproveSee", "Afd.kode")
        Longodkend.Columns.Item("Id1").Visible = False
        Longodkend.Columns.Item("SallaryApprove").Visible = False
        TextBox3.Text = ""
        TextBox3.Refresh()

        Dim Sql As String = ""
        Sql = "SELECT Id1,Navn,SallaryApprove , AfdKode, id,FatherID,UserID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and SallaryApprove <> '' " &
            "    and Aktive = 1   " &
            "order By Navn"
        Using con2 As New SqlConnection
        con2.ConnectionString = Conn2
        con2.Open()

        Dim da2 As SqlDataAdapter
        Dim ds As New DataSet


        da2 = New SqlDataAdapter(Sql, con2)
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))
        da2.Fill(ds, "Bruger")

        For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1

            Dim SallaryApprove As String = ds.Tables("Bruger").Rows(i).Item("SallaryApprove").ToString
            SallaryApprove = SallaryApprove.Trim("|")
            ' The pipe handling is the same as in the info-module loader, so "|A|B|" shows as two
            ' lines.
            SallaryApprove = SallaryApprove.Replace("|", vbNewLine)

            Longodkend.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & ")", ds.Tables("Bruger").Rows(i).Item("SallaryApprove").ToString, SallaryApprove)
        Next

        Sql = "SELECT Id1,Navn ,id,UserID,FatherID,Tjnummer,AfdKode FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID " &
            " where Lnogle = @Lnogle and Aktive = 1 and  " &
            " LOWER(Bruger) not like 'admin%'  " &
            " order By Navn"

        ds.Reset()
        da2 = New SqlDataAdapter(Sql, con2)
        da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Me.Lnogle, ""))

        da2.Fill(ds, "Bruger")

        For i As Integer = 0 To ds.Tables("Bruger").Rows.Count - 1
            ' The label format matches the info-module pick list, so the filter box below also
            ' matches department codes and Tjnummer.
            AlleLonGodgend.Rows.Add(ds.Tables("Bruger").Rows(i).Item("UserID"), ds.Tables("Bruger").Rows(i).Item("Navn") & " (" & ds.Tables("Bruger").Rows(i).Item("id") & " / " & ds.Tables("Bruger").Rows(i).Item("AfdKode") & "/" & ds.Tables("Bruger").Rows(i).Item("Tjnummer") & ")")
        Next

        ds.Reset()
        con2.Close()
        End Using


    End Sub
    ''' <summary>
    ''' Adds the selected pick-list user to AdgangDGV with empty rights and refuses a user already
    ''' listed. The new row gets only Id1, Navn and an empty Super cell; its remaining cells stay
    ''' empty until edited.
    ''' </summary>
    Private Sub NybrugerAdgangknap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NybrugerAdgangknap.Click
        If AlleAdgangDGV.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim x As Integer

        ' x starts at 0, the default for an uninitialised Integer. The scan compares Id1 values,
        ' which hold UserID for rows loaded from the database.
        Do Until x >= AdgangDGV.Rows.Count

            If AlleAdgangDGV.CurrentRow.Cells("Id1").Value = AdgangDGV.Rows(x).Cells("Id1").Value Then
                MsgBox("Brugeren er allerede aktiveret på en arbejdsplan")
                Exit Sub
            End If

            x += 1
        Loop
        AdgangDGV.Rows.Add(AlleAdgangDGV.CurrentRow.Cells("Id1").Value.ToString, AlleAdgangDGV.CurrentRow.Cells("Navn").Value.ToString, "")
        ' Sorting by the Navn column moves the new row, so the index it was added at is no longer
        ' valid. The loop below finds the row again by Id1 and puts the cursor on its Planer cell
        ' for editing.
        AdgangDGV.Sort(AdgangDGV.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        For x = 0 To AdgangDGV.Rows.Count - 1
            If AlleAdgangDGV.CurrentRow.Cells("Id1").Value = AdgangDGV.Rows(x).Cells("Id1").Value Then
                AdgangDGV.CurrentCell = AdgangDGV("Planer", x)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Follows the same add, sort and refocus flow for the salary grid. The empty third cell is the
    ''' hidden raw SallaryApprove value, and focus goes to the visible SallaryApproveSee cell.
    ''' </summary>
    Private Sub Nybrugerlonknap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nybrugerlonknap.Click
        If AlleLonGodgend.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim x As Integer

        Do Until x >= Longodkend.Rows.Count

            If AlleLonGodgend.CurrentRow.Cells("Id1").Value = Longodkend.Rows(x).Cells("Id1").Value Then
                MsgBox("Brugeren er allerede aktiveret på en arbejdsplan")
                Exit Sub
            End If

            x += 1
        Loop
        Longodkend.Rows.Add(AlleLonGodgend.CurrentRow.Cells("Id1").Value.ToString, AlleLonGodgend.CurrentRow.Cells("Navn").Value.ToString, "")
        Longodkend.Sort(Longodkend.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        For x = 0 To Longodkend.Rows.Count - 1
            If AlleLonGodgend.CurrentRow.Cells("Id1").Value = Longodkend.Rows(x).Cells("Id1").Value Then
                Longodkend.CurrentCell = Longodkend("SallaryApproveSee", x)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Follows the same flow for the info-module grid and ends on the visible Info cell. A
    ''' duplicate gets the same message as in the other two handlers.
    ''' </summary>
    Private Sub NyInfoModulknap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NyInfoModulknap.Click
        If DGVInfomodulAll.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim x As Integer

        Do Until x >= DGVInfomodul.Rows.Count

            If DGVInfomodulAll.CurrentRow.Cells("Id1").Value = DGVInfomodul.Rows(x).Cells("Id1").Value Then
                MsgBox("Brugeren er allerede aktiveret på en arbejdsplan")
                Exit Sub
            End If

            x += 1
        Loop
        DGVInfomodul.Rows.Add(DGVInfomodulAll.CurrentRow.Cells("Id1").Value.ToString, DGVInfomodulAll.CurrentRow.Cells("Navn").Value.ToString, "")
        DGVInfomodul.Sort(DGVInfomodul.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
        For x = 0 To DGVInfomodul.Rows.Count - 1
            If DGVInfomodulAll.CurrentRow.Cells("Id1").Value = DGVInfomodul.Rows(x).Cells("Id1").Value Then
                DGVInfomodul.CurrentCell = DGVInfomodul("SallaryApproveSee", x)
                Exit Sub
            End If
        Next
    End Sub


    ''' <summary>
    ''' Filters the pick list live: a row stays visible when its label contains the typed text,
    ''' ignoring case. InStr returns 0 only when the text is not found and returns 1 for an empty
    ''' search text, so clearing the box shows every row again. The label includes "(id)", so typing
    ''' an id also matches.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        For i As Integer = 0 To AlleAdgangDGV.Rows.Count - 1
            If InStr(AlleAdgangDGV.Rows(i).Cells("Navn").Value.ToString.ToLower, TextBox2.Text.ToLower) > 0 Then
                AlleAdgangDGV.Rows(i).Visible = True
            Else
                AlleAdgangDGV.Rows(i).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Filters the salary pick list the same way. Its label also carries the department code and
    ''' Tjnummer, so either can be typed to find a user.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        For i As Integer = 0 To AlleLonGodgend.Rows.Count - 1
            If InStr(AlleLonGodgend.Rows(i).Cells("Navn").Value.ToString.ToLower, TextBox3.Text.ToLower) > 0 Then
                AlleLonGodgend.Rows(i).Visible = True
            Else
                AlleLonGodgend.Rows(i).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Filters the info-module pick list in the same case-insensitive way. An empty SogInfo, as set
    ''' by Udfyld_InfoModul, leaves every row visible.
    ''' </summary>
    Private Sub SogInfo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SogInfo.TextChanged
        For i As Integer = 0 To DGVInfomodulAll.Rows.Count - 1
            If InStr(DGVInfomodulAll.Rows(i).Cells("Navn").Value.ToString.ToLower, SogInfo.Text.ToLower) > 0 Then
                DGVInfomodulAll.Rows(i).Visible = True
            Else
                DGVInfomodulAll.Rows(i).Visible = False
            End If
        Next
    End Sub

End Class
