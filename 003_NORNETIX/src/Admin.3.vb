Imports System.Data.SqlClient

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    Private Sub Admin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An enabled Gem button means a person edit is unsaved, so closing is stopped.
        If Gem.Enabled Then
            MsgBox("Du er ved at rediger en person - Tryk annuller / gem")
            e.Cancel = True
        End If

        ' This runs whether or not the close was cancelled.
        Alle_Users = New All_Users(True)
    End Sub
    Private Sub meload_katastrofeplaner(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The height leaves 80 below the tabs, for example top 10 and height 500 give 590. The
        ' width mirrors the left margin on the right, for example left 12 and width 800 give 824.
        Height = TabControl1.Top + TabControl1.Height + 80
        Width = TabControl1.Left * 2 + TabControl1.Width
        Dim conn As SqlConnection = New SqlConnection
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim count As Integer
        Dim dataadapter As SqlDataAdapter
        Dim sqlquery As String = ""

        Dim ds As New DataSet
        'Henter hospitals betegnelser

        sqlquery = "select * from Bet where Lnogle = @Lnogle order by Id1"

        dataadapter = New SqlDataAdapter(sqlquery, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

        'Gemmer betegnelserne i "ds" under Bet

        dataadapter.Fill(ds, "Bet")
        ' Only the first four rows fill labels. Extra rows are ignored, and with fewer rows the
        ' remaining labels keep their designer text.
        Do Until count = ds.Tables("Bet").Rows.Count
            If count = 0 Then
                Bet1.Text = ds.Tables("Bet").Rows(0).Item("Bet").ToString
            End If
            If count = 1 Then
                Bet2.Text = ds.Tables("Bet").Rows(1).Item("Bet").ToString
            End If
            If count = 2 Then
                Bet3.Text = ds.Tables("Bet").Rows(2).Item("Bet").ToString
            End If
            If count = 3 Then
                Bet4.Text = ds.Tables("Bet").Rows(3).Item("Bet").ToString
            End If
            count = count + 1
        Loop
        ' This clears the Bet table so the DataSet holds only the next query's results.
        ds.Reset()
        count = 0

        ' AND binds tighter than OR, so this reads as (key and Inaktiv = 0) or (key and Inaktiv is
        ' null). Departments with no Inaktiv value count as active.
        sqlquery = "select * from Afd where Lnogle = @Lnogle and Inaktiv = 0 or Lnogle = @Lnogle and Inaktiv is null order by Id1"

        dataadapter = New SqlDataAdapter(sqlquery, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

        'Gemmer afd i "ds" under Afd

        dataadapter.Fill(ds, "Afd")
        Do Until count = ds.Tables("Afd").Rows.Count
            ' Every department row needs designed controls numbered count + 1 (Afdeling, Afdbox,
            ' AfdplanOK, slet, the Afd text box and radio buttons). If there are more rows than
            ' controls, c(0) throws.
            Dim c = Me.Controls.Find("Afdeling" & (count + 1), True)
            c(0).Text = ds.Tables("Afd").Rows(count).Item("Afd").ToString
            c(0).Visible = True

            Dim d = Me.Controls.Find("Afdbox" & (count + 1), True)
            d(0).Visible = True
            ' The Tag holds the department's Id1, which ties the box back to its row.
            d(0).Tag = ds.Tables("Afd").Rows(count).Item("Id1").ToString

            ' A non-empty link wins over a stored file. A null link gives "" through ToString, so
            ' that row falls into file mode.
            If ds.Tables("Afd").Rows(count).Item("Katastrofe_link").ToString = "" Then
                If ds.Tables("Afd").Rows(count).Item("Katastrofeplan").ToString <> "" Then
                    Me.Controls.Find("AfdplanOK" & (count + 1), True)(0).Text = "Fil ok"

                    Me.Controls.Find("slet" & (count + 1), True)(0).Visible = True
                End If
                ' File mode is selected even when no file is stored. In that case only "Fil ok"
                ' and slet stay unset.
                DirectCast(Me.Controls.Find("Afd" & (count + 1) & "Doc", True)(0), RadioButton).Checked = True
            Else
                Me.Controls.Find("Afd" & (count + 1) & "text", True)(0).Text = ds.Tables("Afd").Rows(count).Item("Katastrofe_link").ToString
                DirectCast(Me.Controls.Find("Afd" & (count + 1) & "link", True)(0), RadioButton).Checked = True
                Me.Controls.Find("slet" & (count + 1), True)(0).Visible = True
            End If
            count += 1
        Loop
        count = 0

        ' AND binds tighter than OR here as well, so both branches keep the Lnogle filter. Users
        ' with Aktive 1 or 2 are loaded.
        sqlquery = "SELECT Bruger,Id1 FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Aktive = 1 or Lnogle = @Lnogle and  Aktive = 2 "
        dataadapter = New SqlDataAdapter(sqlquery, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        dataadapter.Fill(ds, "AlleBruger")
        ' Table lookup by name ignores case when only one table matches, so "Allebruger" finds
        ' "AlleBruger".
        Do Until count = ds.Tables("Allebruger").Rows.Count
            Brugere(count, 0) = ds.Tables("AlleBruger").Rows(count).Item("Id1").ToString
            Brugere(count, 1) = ds.Tables("AlleBruger").Rows(count).Item("Bruger").ToString
            count = count + 1
        Loop
        ds.Reset()

        conn.Close()

        LoadRobot()

        BringToFront()
    End Sub

End Class
