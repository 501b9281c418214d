' An admin form that loads a site's designations, active departments and users into numbered
' controls, then lets the user manage each department's disaster plan and its Brand and Hjertestop
' numbers. Every handler reads the number in its sender's name through Nummer and uses it to find
' the matching controls, so Afd7link, Afd7text, Kat7 and slet7 all work on one department. The
' load handler stores each department's Afd Id1 in the Tag of Afdbox{n}, and the click handlers
' read it back, so the load must run before any of them. Every query and update is filtered on
' Lnogle, the site's key, which SqlPar always adds.
Imports System.Data.SqlClient

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The close is cancelled while Gem is enabled, which means an edit has not been saved or
    ''' cancelled yet.
    ''' </summary>
    Private Sub Admin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Gem.Enabled Then
            MsgBox("Du er ved at rediger en person - Tryk annuller / gem")
            e.Cancel = True
        End If

        ' This runs even when the close was cancelled above, so Alle_Users gets a new
        ' All_Users(True) on every close attempt.
        Alle_Users = New All_Users(True)
    End Sub
    Private Sub meload_katastrofeplaner(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Sizes the form to fit the tab control with equal side margins: Left 10 and Width 800
        ' give a form width of 820.
        Height = TabControl1.Top + TabControl1.Height + 80
        Width = TabControl1.Left * 2 + TabControl1.Width
        Using conn As SqlConnection = New SqlConnection
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim count As Integer
        Dim dataadapter As SqlDataAdapter
        Dim sqlquery As String = ""

        Dim ds As New DataSet
        'Henter hospitals betegnelser

        sqlquery = "select * from Bet where Lnogle = @Lnogle order by Id1"

        dataadapter = New SqlDataAdapter(sqlquery, conn)
        ' If Lokalnogle is Nothing, an empty string is sent instead, so the query matches rows
        ' whose key is empty rather than failing.
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

        'Gemmer betegnelserne i "ds" under Bet

        dataadapter.Fill(ds, "Bet")
        ' Only the first four rows fill a label (Bet1 to Bet4), and any further rows are read but
        ' ignored.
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
        ' Reset empties the DataSet so the next Fill starts with no Bet table left in it.
        ds.Reset()
        count = 0

        ' AND binds tighter than OR, so this reads as (key matches and Inaktiv = 0) or (key
        ' matches and Inaktiv is null), and both halves are limited to the site.
        sqlquery = "select * from Afd where Lnogle = @Lnogle and Inaktiv = 0 or Lnogle = @Lnogle and Inaktiv is null order by Id1"

        dataadapter = New SqlDataAdapter(sqlquery, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

        'Gemmer afd i "ds" under Afd

        dataadapter.Fill(ds, "Afd")
        Do Until count = ds.Tables("Afd").Rows.Count
            ' The search includes nested containers, and the form needs an Afdeling{n} and its
            ' sibling controls for every row. If none is found, Find returns an empty array and
            ' c(0) throws.
            Dim c = Me.Controls.Find("Afdeling" & (count + 1), True)
            c(0).Text = ds.Tables("Afd").Rows(count).Item("Afd").ToString
            c(0).Visible = True
            ' The rooms tab has a group of room lists for each of the first four departments.
            If count < 4 Then
                Me.Controls.Find("LabelAfd" & (count + 1), True)(0).Text = c(0).Text
                Me.Controls.Find("LabelAfd" & (count + 1), True)(0).Visible = True
                Me.Controls.Find("Groupboxafd" & (count + 1), True)(0).Visible = True
            End If

            Dim d = Me.Controls.Find("Afdbox" & (count + 1), True)
            d(0).Visible = True
            ' The Tag holds the Afd row's Id1 as a string, and every click handler below turns it
            ' back with CInt to pick the row it updates.
            d(0).Tag = ds.Tables("Afd").Rows(count).Item("Id1").ToString
            ' Brand and Hjertestop fill the boxes that Bhupdate saves back.
            Me.Controls.Find("b" & (count + 1), True)(0).Text = ds.Tables("Afd").Rows(count).Item("Brand").ToString
            Me.Controls.Find("h" & (count + 1), True)(0).Text = ds.Tables("Afd").Rows(count).Item("Hjertestop").ToString

            ' A stored link takes priority, and the document branch shows "Fil ok" and the delete
            ' button only when a file name was saved.
            If ds.Tables("Afd").Rows(count).Item("Katastrofe_link").ToString = "" Then
                If ds.Tables("Afd").Rows(count).Item("Katastrofeplan").ToString <> "" Then
                    Me.Controls.Find("AfdplanOK" & (count + 1), True)(0).Text = "Fil ok"

                    Me.Controls.Find("slet" & (count + 1), True)(0).Visible = True
                End If
                DirectCast(Me.Controls.Find("Afd" & (count + 1) & "Doc", True)(0), RadioButton).Checked = True
            Else
                Me.Controls.Find("Afd" & (count + 1) & "text", True)(0).Text = ds.Tables("Afd").Rows(count).Item("Katastrofe_link").ToString
                DirectCast(Me.Controls.Find("Afd" & (count + 1) & "link", True)(0), RadioButton).Checked = True
                Me.Controls.Find("slet" & (count + 1), True)(0).Visible = True
            End If
            count += 1
        Loop
        count = 0

        ' The DataSet is not reset after Afd, so this table is added next to the Afd table.
        sqlquery = "SELECT Bruger,Id1 FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Aktive = 1 or Lnogle = @Lnogle and  Aktive = 2 "
        dataadapter = New SqlDataAdapter(sqlquery, conn)
        dataadapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        dataadapter.Fill(ds, "AlleBruger")
        ' The name differs in case from "AlleBruger", and a DataSet still finds the table because
        ' only one name matches without regard to case.
        Do Until count = ds.Tables("Allebruger").Rows.Count
            ' Each user becomes one row of Brugere, with Id1 in column 0 and the user name in
            ' column 1.
            Brugere(count, 0) = ds.Tables("AlleBruger").Rows(count).Item("Id1").ToString
            Brugere(count, 1) = ds.Tables("AlleBruger").Rows(count).Item("Bruger").ToString
            count = count + 1
        Loop
        ds.Reset()

        conn.Close()
        End Using

        LoadRobot()

        BringToFront()
    End Sub

    ''' <summary>
    ''' The number in a numbered control's name, e.g. "7" for Kat7 or AfdplanOK7, "" for none.
    ''' </summary>
    Private Shared Function Nummer(sender As Object) As String
        ' Takes the first run of digits in the name: "Afd12fil" gives "12" and "Afd1doc" gives
        ' "1". The Name property is read through late binding on Object.
        Return System.Text.RegularExpressions.Regex.Match(sender.Name, "\d+").Value
    End Function

    ''' <summary>
    ''' New parameters from name/value pairs, with @Lnogle the site's key. Nothing is sent as NULL.
    ''' </summary>
    Private Shared Function SqlPar(ParamArray nv() As Object) As SqlParameter()
        ' Concatenating with "" turns a Nothing key into an empty string, so @Lnogle is never NULL
        ' and always comes first.
        Dim p As New List(Of SqlParameter) From {New SqlParameter("@Lnogle", "" & Lokalnogle)}
        ' Arguments are read as name/value pairs, so SqlPar("@Id1", 5) gives @Lnogle plus @Id1 =
        ' 5. An unpaired last name is skipped because the loop stops at Length - 2.
        For i As Integer = 0 To nv.Length - 2 Step 2
            p.Add(New SqlParameter(CStr(nv(i)), If(nv(i + 1), DBNull.Value)))
        Next
        Return p.ToArray
    End Function

    ''' <summary>
    ''' Doc or Link chosen for a department's plan: a link is typed and uploaded as it is, a
    ''' document is picked with "..." before it can be uploaded.
    ''' </summary>
    Private Sub AfdDocLink_CheckedChanged(sender As Object, e As EventArgs) Handles Afd1doc.CheckedChanged, Afd2doc.CheckedChanged, Afd3doc.CheckedChanged, Afd4doc.CheckedChanged, Afd5doc.CheckedChanged, Afd6doc.CheckedChanged, Afd7doc.CheckedChanged, Afd8doc.CheckedChanged, Afd9doc.CheckedChanged, Afd10doc.CheckedChanged,
        Afd1link.CheckedChanged, Afd2link.CheckedChanged, Afd3link.CheckedChanged, Afd4link.CheckedChanged, Afd5link.CheckedChanged, Afd6link.CheckedChanged, Afd7link.CheckedChanged, Afd8link.CheckedChanged, Afd9link.CheckedChanged, Afd10link.CheckedChanged
        Dim n As String = Nummer(sender)
        ' Both radio buttons of a pair raise this event when the choice switches, and each call
        ' works out the same state from the link button alone.
        Dim link As Boolean = DirectCast(Me.Controls.Find("Afd" & n & "link", True)(0), RadioButton).Checked
        DirectCast(Me.Controls.Find("Afd" & n & "text", True)(0), TextBox).ReadOnly = Not link
        Me.Controls.Find("Afd" & n & "fil", True)(0).Enabled = Not link
        ' In document mode, Kat stays disabled until Afdfil_Click picks a file, so a document
        ' can't be uploaded from a typed path.
        Me.Controls.Find("Kat" & n, True)(0).Enabled = link
    End Sub

    Private Sub Afdfil_Click(sender As Object, e As EventArgs) Handles Afd1fil.Click, Afd2fil.Click, Afd3fil.Click, Afd4fil.Click, Afd5fil.Click, Afd6fil.Click, Afd7fil.Click, Afd8fil.Click, Afd9fil.Click, Afd10fil.Click, Afd12fil.Click
        ' If the dialog is cancelled, the text box and the Kat button stay as they were.
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Me.Controls.Find("Afd" & Nummer(sender) & "text", True)(0).Text = OpenFileDialog1.FileName
        Me.Controls.Find("Kat" & Nummer(sender), True)(0).Enabled = True
    End Sub

    ''' <summary>
    ''' Uploads a department's plan to its Afd row (the box's Tag): the typed link, or the chosen
    ''' file's bytes and name, each clearing the other.
    ''' </summary>
    Private Sub Kat_Click(sender As Object, e As EventArgs) Handles Kat1.Click, Kat2.Click, Kat3.Click, Kat4.Click, Kat5.Click, Kat6.Click, Kat7.Click, Kat8.Click, Kat9.Click, Kat10.Click, Kat11.Click, Kat12.Click
        Dim n As String = Nummer(sender)
        Dim tekst As String = Me.Controls.Find("Afd" & n & "text", True)(0).Text.Trim
        If tekst = "" Then Exit Sub
        ' CInt turns the string Id1 stored in the Tag at load back into the row key.
        Dim Id1 As Integer = CInt(Me.Controls.Find("Afdbox" & n, True)(0).Tag)
        If DirectCast(Me.Controls.Find("Afd" & n & "link", True)(0), RadioButton).Checked Then
            ' Saving a link clears the file name and the stored bytes, so AfdplanOK_Click, which
            ' checks the link first, will open this link.
            connect_db.SQL_command("UPDATE Afd SET Katastrofe_link = @Link, Katastrofeplan = '', Katastrofedoc = NULL WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Kat_Click", SqlPar("@Link", tekst, "@Id1", Id1))
        Else
            ' The whole file is read into @Doc, and only its file name is kept in Katastrofeplan.
            ' A path that no longer exists makes ReadAllBytes throw before the update runs.
            connect_db.SQL_command("UPDATE Afd SET Katastrofe_link = '', Katastrofeplan = @Plan, Katastrofedoc = @Doc WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Kat_Click", SqlPar("@Plan", IO.Path.GetFileName(tekst), "@Doc", IO.File.ReadAllBytes(tekst), "@Id1", Id1))
            Me.Controls.Find("AfdplanOK" & n, True)(0).Text = "Fil ok"
            ' Disabling Kat stops the same file from being uploaded again until a new one is
            ' picked with "...".
            CType(sender, Control).Enabled = False
        End If
        Me.Controls.Find("slet" & n, True)(0).Visible = True
    End Sub

    ''' <summary>
    ''' Opens a department's plan as Nyheder's plan menu does: its link, or its document written to
    ''' the Doc folder.
    ''' </summary>
    Private Sub AfdplanOK_Click(sender As Object, e As EventArgs) Handles AfdplanOK1.Click, AfdplanOK2.Click, AfdplanOK3.Click, AfdplanOK4.Click, AfdplanOK5.Click, AfdplanOK6.Click, AfdplanOK7.Click, AfdplanOK8.Click, AfdplanOK9.Click, AfdplanOK10.Click
        ' Reads the current row by the Afdbox Tag. Rows(0) needs the row to exist for this site.
        Dim r As DataRow = CType(connect_db.SQL_con("SELECT Katastrofe_link, Katastrofeplan, Katastrofedoc FROM Afd WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Afd", "AfdplanOK_Click", SqlPar("@Id1", CInt(Me.Controls.Find("Afdbox" & Nummer(sender), True)(0).Tag))), DataSet).Tables("Afd").Rows(0)
        If r("Katastrofe_link").ToString <> "" Then
            Process.Start(r("Katastrofe_link").ToString)
        ElseIf TypeOf r("Katastrofedoc") Is Byte() Then
            Dim sti As String = DrevC("n") & "\Nornetix\HOStemp\Doc\"
            IO.Directory.CreateDirectory(sti)
            ' The file is written under its stored file name, so a second plan with the same name
            ' overwrites the first in this folder.
            sti &= IO.Path.GetFileName(r("Katastrofeplan").ToString)
            IO.File.WriteAllBytes(sti, CType(r("Katastrofedoc"), Byte()))
            Process.Start(sti)
        Else
            MsgBox("Der er ikke uploaded et dokument")
        End If
    End Sub

    Private Sub SletPlan_Click(sender As Object, e As EventArgs) Handles slet1.Click, slet2.Click, slet3.Click, slet4.Click, slet5.Click, slet6.Click, slet7.Click, slet8.Click, slet9.Click, slet10.Click, slet11.Click, slet12.Click
        If MessageBox.Show(Me, "Er du sikker på at du vil slette?", "Slette?", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
        Dim n As String = Nummer(sender)
        ' Clears the link, the file name and the document together, so the row matches the "no
        ' plan" state that the load handler shows.
        connect_db.SQL_command("UPDATE Afd SET Katastrofe_link = '', Katastrofeplan = '', Katastrofedoc = NULL WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "SletPlan_Click", SqlPar("@Id1", CInt(Me.Controls.Find("Afdbox" & n, True)(0).Tag)))
        Me.Controls.Find("AfdplanOK" & n, True)(0).Text = "Ingen plan"
        Me.Controls.Find("Afd" & n & "text", True)(0).Text = ""
        ' The radio button choice is left as it is, and only the delete button that was clicked is
        ' hidden.
        CType(sender, Control).Visible = False
    End Sub

    ''' <summary>
    ''' Saves a department's Brand and Hjertestop numbers.
    ''' </summary>
    Private Sub Bhupdate_Click(sender As Object, e As EventArgs) Handles Bhupdate1.Click, Bhupdate2.Click, Bhupdate3.Click, Bhupdate4.Click, Bhupdate5.Click, Bhupdate6.Click, Bhupdate7.Click, Bhupdate8.Click, Bhupdate9.Click, Bhupdate10.Click, Bhupdate12.Click
        Dim n As String = Nummer(sender)
        ' The box text is sent as it is. A blank box sends an empty string, not NULL, because
        ' SqlPar only turns Nothing into DBNull.
        connect_db.SQL_command("UPDATE Afd SET Brand = @Brand, Hjertestop = @Hjertestop WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Bhupdate_Click", SqlPar("@Brand", Me.Controls.Find("b" & n, True)(0).Text, "@Hjertestop", Me.Controls.Find("h" & n, True)(0).Text, "@Id1", CInt(Me.Controls.Find("Afdbox" & n, True)(0).Tag)))
    End Sub

End Class
