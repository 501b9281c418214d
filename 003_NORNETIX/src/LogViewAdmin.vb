''' <summary>
''' Shows the watchers stored in ViewLog for the current Lokalnogle and lets the user edit which
''' people each watcher follows and which functions it shows. OversigtDGV holds one row per active
''' watcher, with its dash-delimited member list ("-12-34-") in the hidden Medlemmer column.
''' Entering a row fills Listbox's checks, MedlemmerDGV and CheckedListBox2 from that list.
''' Checking, unchecking or removing a member writes InterestGroup back through an adapter returned
''' by connect_db.SQL_con. ListBox1 creates new ViewLog rows. Listbox and ListBox1 hold the same
''' items in the same order, so the filters on ComboBox1 and TextBox3 remove from both at one index.
''' ListboxOptaget mutes the CellEnter and ItemCheck handlers while the lists are changed from code.
''' </summary>
Public Class LogViewAdmin
    ''' <summary>
    ''' Starts True so that building the grid and lists during load triggers no handler; every
    ''' method that sets items or checks from code raises it first and lowers it when done.
    ''' </summary>
    Dim ListboxOptaget As Boolean = True
    ''' <summary>
    ''' Shared 20x20 icon for the remove column; Load_medlemmer builds it anew from minus.jpg on
    ''' each call.
    ''' </summary>
    Dim bmp As Bitmap
    Dim img As Image
    Private Sub LogViewAdmin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.OversigtDGV.Columns.Add("UserId", "UserId")
        Me.OversigtDGV.Columns.Add("Navn", "Navn")
        Me.OversigtDGV.Columns.Add("Medlemmer", "Medlemmer")
        Me.OversigtDGV.Columns.Add("InterUserNavne", "InterUserNavne")
        Me.OversigtDGV.Columns.Add("Antal", "Antal")
        ' Added fifth, so this image column has index 5, the index OversigtDGV_CellMouseClick
        ' tests for a delete click.
        Dim sletKolonne As DataGridViewImageColumn
        sletKolonne = New DataGridViewImageColumn()
        Me.OversigtDGV.Columns.Add(sletKolonne)
        ' These hidden columns carry data for the handlers: UserId keys the ViewLog queries and
        ' Medlemmer holds the member list tested with InStr.
        Me.OversigtDGV.Columns("UserId").Visible = False
        Me.OversigtDGV.Columns("Medlemmer").Visible = False
        Me.OversigtDGV.Columns("InterUserNavne").Visible = False
        Me.OversigtDGV.Columns("Antal").Width = 20
        Me.OversigtDGV.Columns(5).Width = 20
        ' The image column added below gets index 3, the index MedlemmerDGV_CellMouseClick tests
        ' for a remove click.
        Me.MedlemmerDGV.Columns.Add("Id1", "Id1")
        Me.MedlemmerDGV.Columns.Add("Navn", "Navn")
        Me.MedlemmerDGV.Columns.Add("Titel", "Titel")
        Dim fjernKolonne As DataGridViewImageColumn
        fjernKolonne = New DataGridViewImageColumn()
        Me.MedlemmerDGV.Columns.Add(fjernKolonne)
        Me.MedlemmerDGV.Columns("Titel").Width = 40
        Me.MedlemmerDGV.Columns(3).Width = 22
        Me.MedlemmerDGV.Columns("Id1").Visible = False
        Udfyld()
        ' Runs after Udfyld so the grid fills while ListboxOptaget is still True. The flag becomes
        ' False only in ComboBox1_SelectedIndexChanged, which binding ComboBox1 at the end of
        ' Load_allepersoner raises.
        Load_allepersoner()
        ' The rows above were entered while the flag was True, and Mono enters no cell after: the current watcher is shown here.
        If Me.OversigtDGV.CurrentCell IsNot Nothing Then DataGridView1_CellEnter(Me.OversigtDGV, New DataGridViewCellEventArgs(Me.OversigtDGV.CurrentCell.ColumnIndex, Me.OversigtDGV.CurrentCell.RowIndex))

    End Sub
    ''' <summary>
    ''' Rebuilds OversigtDGV from every ViewLog row of this Lokalnogle. It is called again after any
    ''' change that adds or deletes a ViewLog row.
    ''' </summary>
    Private Sub Udfyld()
        Me.OversigtDGV.Rows.Clear()
        Dim Select_viewlog As String = "SELECT * FROM ViewLog where Lnogle = '" & Lokalnogle & "' "
        Dim ds As New DataSet
        ds = connect_db.SQL_con(Select_viewlog, "Viewlog", "LogViewAdmin_Load", Nothing, False, False, "", "")
        For p = 0 To ds.Tables("Viewlog").Rows.Count - 1
            Dim olduser As Object = New SingleUser
            GetSingelUserFromId1(olduser, ds.Tables("Viewlog").Rows(p)("UserID").ToString)
            ' Watchers whose own user is inactive get no row at all.
            If olduser.Aktive = 1 Then
                ' get_int_names returns "names|count", so t(0) is the newline-joined names of
                ' active members and t(1) their count; for an empty list this gives "" and "0".
                Dim t = get_int_names(ds.Tables("Viewlog").Rows(p)("InterestGroup").ToString).ToString.Split("|")
                ' The row gets its values before it is added: Mono raises CellEnter inside Rows.Add(values)
                ' before the values are set, and CellEnter reads the row's UserID and Medlemmer.
                Dim Row As New DataGridViewRow
                Row.CreateCells(Me.OversigtDGV, ds.Tables("Viewlog").Rows(p)("UserID").ToString, olduser.Navn, ds.Tables("Viewlog").Rows(p)("InterestGroup").ToString, t, 0, Image.FromFile(Application.StartupPath & "/Resources/" & "minus.jpg"))
                Me.OversigtDGV.Rows.Add(Row)
                ' Antal shows only active members; the names list appears as its tooltip.
                OversigtDGV.Rows(OversigtDGV.Rows.Count - 1).Cells("Antal").ToolTipText = t(0)
                OversigtDGV.Rows(OversigtDGV.Rows.Count - 1).Cells("Antal").Value = t(1)
            End If
        Next
        ' Sorting after the loop means row indexes no longer follow the ViewLog order.
        Me.OversigtDGV.Sort(Me.OversigtDGV.Columns("Navn"), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    ''' <summary>
    ''' Takes a member list such as "-12-34-" and returns the newline-joined names of its active
    ''' members, then "|", then how many there were, for example "A" &amp; vbNewLine &amp; "B|2".
    ''' </summary>
    Private Function get_int_names(InterestGroup As String)
        Dim txt As String = ""
        Dim Antal As Integer = 0
        ' Trimming the outer dashes first avoids empty pieces at both ends. Empty pieces that are
        ' left, such as the single one from "" or "-", are skipped, giving "|0".
        Dim med() As String = InterestGroup.Trim("-").Split("-")
        For i = 0 To med.Count - 1
            If med(i) <> "" Then
                Dim olduser As Object = New SingleUser
                GetSingelUserFromId1(olduser, med(i))
                ' An id that loads no user, or loads an inactive one, is neither named nor
                ' counted.
                If olduser.id1 > 0 AndAlso olduser.Aktive = 1 Then
                    If txt <> "" Then txt = txt & vbNewLine
                    txt = txt + id1toNavn(med(i))
                    Antal = Antal + 1
                End If
            End If
        Next
        Return txt & "|" & Antal
    End Function
    ''' <summary>
    ''' Loads everything that depends on the chosen watcher. It runs for user clicks and for the
    ''' explicit calls after load and after ListBox1 sets CurrentCell.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles OversigtDGV.CellEnter
        Dim ds As DataSet
        Dim i As Integer
        Dim a As Integer
        If ListboxOptaget = False Then
            ds = New DataSet
            ds = connect_db.SQL_con("SELECT * FROM ViewLog where Lnogle = '" & Lokalnogle & "' and Id1 = " & Me.OversigtDGV.Rows(e.RowIndex).Cells("UserID").Value.ToString() & "  ", "Grupper", "OversigtDGV_CellContentClick", Nothing, False, True)
            ' Raised before the checks below so CheckedListBox1_ItemCheck does not write each
            ' SetItemChecked back to the database. Hiding Listbox saves the redraws.
            ListboxOptaget = True
            Listbox.Visible = False

            While i < Listbox.Items.Count
                Me.Listbox.SetSelected(i, True)
                ' The dashes on both sides make the test exact: in "-12-34-", id 2 gives "-2-" and
                ' is not found, while 12 is.
                a = InStr(Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString, "-" & Listbox.Items(i).Value & "-")
                If a > 0 Then
                    Listbox.SetItemChecked(i, True)
                Else
                    Listbox.SetItemChecked(i, False)
                End If
                i = i + 1
            End While
            ' Selection is returned to the first item after the loop selected each one in turn.
            Listbox.SetSelected(0, True)
            Load_medlemmer()
            Listbox.Visible = True

            ' UpdateFunktions runs while the flag is still raised; the flag is only lowered after
            ' every list for this watcher is filled.
            UpdateFunktions()
            ListboxOptaget = False
        End If
    End Sub
    ''' <summary>
    ''' Lists in MedlemmerDGV each active person whose Id1 is in the current watcher's Medlemmer, in
    ''' name order, each with the remove icon.
    ''' </summary>
    Private Sub Load_medlemmer()
        Me.MedlemmerDGV.Rows.Clear()
        Dim a_ds As DataSet = connect_db.SQL_con("SELECT  id,Navn,Id1,LDAPTitle,FatherID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Lokalnogle & "' and Aktive = 1 order by Navn", "Navn", "logviewadmin Load_medlemmer")

        img = Image.FromFile(Application.StartupPath & "/Resources/" & "minus.jpg")
        bmp = New Bitmap(img, 20, 20)

        Dim i As Integer
        ' The row-count test keeps CurrentRow from being read when the grid is empty; then no
        ' members are listed.
        While i < a_ds.Tables("Navn").Rows.Count And Me.OversigtDGV.Rows.Count > 0
            If InStr(Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString, "-" & a_ds.Tables("Navn").Rows(i)("Id1") & "-") > 0 Then
                ' The shown name is built from FatherID through id1toNavn plus the id in brackets,
                ' like the person lists built in Load_allepersoner.
                Me.MedlemmerDGV.Rows.Add(a_ds.Tables("Navn").Rows(i)("Id1"),
                                                                id1toNavn(a_ds.Tables("Navn").Rows(i)("FatherID")) & " ( " & a_ds.Tables("Navn").Rows(i)("id") & ")", a_ds.Tables("Navn").Rows(i)("LDAPTitle").ToString, bmp)
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Fills Listbox (members of the chosen watcher) and ListBox1 (people who have a watcher row)
    ''' with the same active, non-Admin people. It then binds ComboBox1 to the plans.
    ''' </summary>
    Private Sub Load_allepersoner()
        Listbox.Items.Clear()
        Me.ListBox1.Items.Clear()
        Dim ds As DataSet = connect_db.SQL_con("SELECT id,FatherID, Navn,Id1,LDAPTitle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Lokalnogle & "' and Aktive = 1 and Bruger <> 'Admin' order by Navn", "Data", "Logviewadmin Load_allepersoner")
        Me.Listbox.DisplayMember = "Text"
        Me.Listbox.ValueMember = "Value"

        Me.ListBox1.DisplayMember = "Text"
        Me.ListBox1.ValueMember = "Value"
        For r = 0 To ds.Tables("Data").Rows.Count - 1
            ' The Navn cell in the DataTable is overwritten with the display text "name(id) /
            ' title"; only this in-memory copy changes.
            ds.Tables("Data").Rows(r)("Navn") = id1toNavn(ds.Tables("Data").Rows(r)("FatherID")) & "(" & ds.Tables("Data").Rows(r)("id") & ")" & " / " & ds.Tables("Data").Rows(r)("LDAPTitle").ToString
            ' Each item is an anonymous object whose Text is shown and whose Value is the person's
            ' Id1. The handlers read .Value late-bound.
            Me.Listbox.Items.Add(New With {.Text = ds.Tables("Data").Rows(r)("Navn"), .Value = ds.Tables("Data").Rows(r)("Id1")})
            Me.ListBox1.Items.Add(New With {.Text = ds.Tables("Data").Rows(r)("Navn"), .Value = ds.Tables("Data").Rows(r)("Id1")})
        Next
        ' Both lists sort on the same Text, so the same person stays at the same index in each.
        ' The filters depend on this when they call RemoveAt with one index for both.
        Me.Listbox.Sorted = True
        Me.ListBox1.Sorted = True

        'Listbox2
        Me.ListBox2.DisplayMember = "Text"
        Me.ListBox2.ValueMember = "Value"
        ' ListBox2 is never shown; it parks the Listbox items hidden by the TextBox3 name filter,
        ' keeping their check state.
        Me.ListBox2.Visible = False

        'Listbox3

        Me.Listbox3.DisplayMember = "Text"
        Me.Listbox3.ValueMember = "Value"

        ' Listbox3 is likewise hidden and parks the items hidden by the ComboBox1 plan filter.
        Me.Listbox3.Visible = False

        Dim Liste As DataSet = New DataSet
        Liste = connect_db.SQL_con("SELECT id,Navn FROM [Plan] where  Lnogle = '" & Lokalnogle & "' and Front = 'ja' order by id", "Bruger", "Kompetence_Load")
        Dim row As DataRow
        ' A placeholder row with id 0 is put first, so index 0 means no plan filter.
        row = Liste.Tables("Bruger").NewRow
        row("id") = "0"
        row("Navn") = "Vælg"
        Liste.Tables("Bruger").Rows.InsertAt(row, 0)

        With Me.ComboBox1
            ' Setting DataSource selects the first row and raises SelectedIndexChanged, which runs
            ' the plan filter with index 0.
            .DataSource = Liste.Tables("Bruger")
            .DisplayMember = "Navn"
            .ValueMember = "id"
        End With


    End Sub

    ''' <summary>
    ''' Filters Listbox to the people for whom Ansat_I_Fremtid answers "Ja" for the chosen plan.
    ''' Everyone else is parked in Listbox3.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged() Handles ComboBox1.SelectedIndexChanged
        Dim a As Integer
        Dim User As Object = New SingleUser
        ' Clearing the text first lets TextBox3_TextChanged bring back what the name filter hid;
        ' then both filters do not hide items at the same time.
        Me.TextBox3.Text = ""
        ListboxOptaget = True
        ' Unsorted, Add appends at the end of both lists in the same order, and RemoveAt indexes
        ' stay valid until sorting is turned back on.
        Listbox.Sorted = False
        ListBox1.Sorted = False

        ' Every parked item comes back first, so each plan choice starts from the full list; going
        ' backwards keeps RemoveAt from shifting items not yet visited.
        For a = Me.Listbox3.Items.Count - 1 To 0 Step -1
            Dim b As Boolean
            ' CheckState converts to a Boolean, so Checked and Indeterminate both count as
            ' checked.
            If Me.Listbox3.GetItemCheckState(a) Then b = True Else b = False
            Me.Listbox.Items.Add(Me.Listbox3.Items(a))
            Me.ListBox1.Items.Add(Me.Listbox3.Items(a))
            Me.Listbox.SetItemChecked(Me.Listbox.Items.Count - 1, b)
            Me.Listbox3.Items.RemoveAt(a)
        Next
        ' ListBox1 checks are not carried over but worked out again: a person is checked exactly
        ' when a grid row has that person's UserID.
        For n = 0 To Me.ListBox1.Items.Count - 1
            For i = 0 To OversigtDGV.Rows.Count - 1
                If ListBox1.Items(n).Value.ToString = OversigtDGV.Rows(i).Cells("UserID").Value.ToString Then
                    Me.ListBox1.SetItemChecked(n, True)
                    Exit For
                End If
            Next
        Next
        ' With the placeholder chosen, the full list stays and the filter ends here.
        If Me.ComboBox1.SelectedIndex = 0 Then
            ListboxOptaget = False
            Exit Sub
        End If
        For a = Me.Listbox.Items.Count - 1 To 0 Step -1
            ' A new user each time: GetSingelUserFromId1 leaves fields with an empty value as they were,
            ' so a user on no plan would keep the plans of the one before.
            User = New SingleUser
            GetSingelUserFromId1(User, Me.Listbox.Items(a).Value)
            ' The chosen plan id and the user's PlanAnsat decide; any answer but "Ja" hides the
            ' person.
            If Ansat_I_Fremtid(Me.ComboBox1.SelectedValue, User.PlanAnsat, "", 0) <> "Ja" Then
                Dim p As Boolean
                If Me.Listbox.GetItemCheckState(a) Then p = True Else p = False
                Me.Listbox3.Items.Add(Me.Listbox.Items(a))
                Me.Listbox3.SetItemChecked(Me.Listbox3.Items.Count - 1, p)
                Me.Listbox.Items.RemoveAt(a)
                ' The same index is removed from ListBox1, which is valid only because both lists
                ' hold the same items in the same order.
                Me.ListBox1.Items.RemoveAt(a)
            End If
        Next
        Me.Listbox.Sorted = True
        Me.ListBox1.Sorted = True

        ListboxOptaget = False

    End Sub

    ''' <summary>
    ''' Name filter: only people whose name from id1toNavn contains the typed text, ignoring case,
    ''' stay in Listbox and ListBox1. For example, "an" keeps "Hansen".
    ''' </summary>
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        Dim a As Integer
        ListboxOptaget = True
        Me.Listbox.Sorted = False
        Me.ListBox1.Sorted = False
        ' Earlier hidden items that match the new text come back with their check state, so
        ' narrowing and widening the text both work.
        For a = Me.ListBox2.Items.Count - 1 To 0 Step -1
            If InStr(id1toNavn(Me.ListBox2.Items(a).Value).ToString.ToLower, TextBox3.Text.ToLower) > 0 Then
                Dim p As Boolean
                If Me.ListBox2.GetItemCheckState(a) Then p = True Else p = False
                Me.Listbox.Items.Add(Me.ListBox2.Items(a))
                Me.ListBox1.Items.Add(Me.ListBox2.Items(a))
                Me.Listbox.SetItemChecked(Me.Listbox.Items.Count - 1, p)
                Me.ListBox2.Items.RemoveAt(a)
            End If
        Next

        ' Items not matching move to ListBox2. An empty text matches every nonempty name, because
        ' InStr returns 1 for an empty search string.
        For a = Me.Listbox.Items.Count - 1 To 0 Step -1
            If InStr(id1toNavn(Me.Listbox.Items(a).Value).ToString.ToLower, TextBox3.Text.ToLower) = 0 Then
                Dim p As Boolean
                If Me.Listbox.GetItemCheckState(a) Then p = True Else p = False

                Me.ListBox2.Items.Add(Me.Listbox.Items(a))
                Me.ListBox2.SetItemChecked(Me.ListBox2.Items.Count - 1, p)
                Me.Listbox.Items.RemoveAt(a)
                Me.ListBox1.Items.RemoveAt(a)
            End If
        Next

        ' The moved items lose their ListBox1 checks, so they are worked out again from the grid's
        ' UserIDs as in the plan filter.
        For r = 0 To Me.ListBox1.Items.Count - 1
            For n = 0 To OversigtDGV.Rows.Count - 1
                If ListBox1.Items(r).Value.ToString = OversigtDGV.Rows(n).Cells("UserID").Value.ToString Then
                    Me.ListBox1.SetItemChecked(r, True)
                    Exit For
                End If
            Next
        Next
        Me.Listbox.Sorted = True
        Me.ListBox1.Sorted = True

        ListboxOptaget = False
    End Sub
    ''' <summary>
    ''' Deletes the current watcher's ViewLog row after confirmation, but only when it has no
    ''' members.
    ''' </summary>
    Private Sub OversigtDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles OversigtDGV.CellMouseClick
        If e.ColumnIndex = 5 And e.RowIndex > -1 Then
            Dim message As String = "Er du sikker på at du vil slette?"
            Dim caption As String = "Slette?"
            If MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim ds As DataSet = New DataSet
                Dim resultat() As Object
                ' With these arguments SQL_con returns an array holding the DataSet and the
                ' SqlDataAdapter that filled it, so changes can be written back with Update.
                resultat = connect_db.SQL_con("SELECT * FROM ViewLog where UserID = " & Me.OversigtDGV.CurrentRow.Cells("UserID").Value & " and Lnogle = '" & Lokalnogle & "'", "Ny", "logviewadmin MedlemmerDGV_CellMouseClick", Nothing, True, True)
                ds = resultat(0)
                Dim da As SqlClient.SqlDataAdapter = resultat(1)
                ' Antal is 0 only when no member is counted, for example for the list "-";
                ' otherwise nothing is deleted and Update below writes no change.
                If Me.OversigtDGV.CurrentRow.Cells("Antal").Value = 0 Then


                    ds.Tables("Ny").Rows(0).Delete()
                Else
                    MsgBox("Kan ikke slette, når der er personer tilknyttet")
                End If

                da.Update(ds, "Ny")
                ' Both the grid and the person lists are rebuilt, so ListBox1 loses the check of a
                ' deleted watcher.
                Udfyld()
                Load_allepersoner()


            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes one member from the current watcher after confirmation, saves the new list and
    ''' updates the count, the Listbox check and the member grid.
    ''' </summary>
    Private Sub MedlemmerDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MedlemmerDGV.CellMouseClick
        If e.ColumnIndex = 3 And e.RowIndex > -1 Then
            Dim message As String = "Er du sikker på at du vil slette?"
            Dim caption As String = "Slette?"
            If MessageBox.Show(Me, message, caption, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' Replacing "-id-" with "-" removes one id and keeps the dashes around the rest:
                ' removing 12 from "-12-34-" gives "-34-".
                Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Replace("-" & Me.MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString & "-", "-")
                Dim ds As DataSet = New DataSet
                Dim resultat() As Object
                resultat = connect_db.SQL_con("SELECT * FROM ViewLog where UserID = " & Me.OversigtDGV.CurrentRow.Cells("UserID").Value & " and Lnogle = '" & Lokalnogle & "'", "Ny", "logviewadmin MedlemmerDGV_CellMouseClick", Nothing, True, True)
                ds = resultat(0)
                Dim da As SqlClient.SqlDataAdapter = resultat(1)
                ' Only the first ViewLog row found for this UserID and Lnogle is changed.
                ds.Tables("Ny").Rows(0)("InterestGroup") = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value
                da.Update(ds, "Ny")
                Dim t As String = get_int_names(Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString)
                Me.OversigtDGV.CurrentRow.Cells("Antal").ToolTipText = t
                ' The count is the number of dashes less one: "-34-" has 2 dashes, so 1; "-" gives
                ' 0. Unlike Udfyld, this counts inactive ids too.
                Me.OversigtDGV.CurrentRow.Cells("Antal").Value = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Length - Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Replace("-", "").Length - 1
                connect_db.SQL_SaveDataset(ds, da, "Ny", "Logviewadmin MedlemmerDGV_CellMouseClick")

                Dim a As Integer

                ' The flag is raised so unchecking the item does not run
                ' CheckedListBox1_ItemCheck, which would save the list a second time.
                ListboxOptaget = True
                Me.Listbox.Visible = False
                While a < Me.Listbox.Items.Count
                    Me.Listbox.SetSelected(a, True)
                    ' Only the first item with the removed Id1 is unchecked; the loop stops there.
                    If MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString() = Me.Listbox.Items(a).Value Then
                        Me.Listbox.SetItemChecked(a, False)
                        Exit While
                    End If
                    a = a + 1
                End While
                Me.Listbox.SetSelected(0, True)
                Me.Listbox.Visible = True

                ListboxOptaget = False

                ' MedlemmerDGV is rebuilt from the updated Medlemmer, so the removed person's row
                ' goes away.
                Load_medlemmer()


            End If
        End If
    End Sub

    ''' <summary>
    ''' A user's check or uncheck in Listbox adds or removes that person in the current watcher's
    ''' list and saves it at once.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Listbox.ItemCheck
        If ListboxOptaget = False Then
            ' With no watcher row there is nothing to attach the person to.
            If Me.OversigtDGV.RowCount = 0 Then
                MsgBox("Opret en person før du vælger")
                Exit Sub
            End If
            ' ItemCheck fires before the state changes, so the new state comes from e.NewValue;
            ' the item is found through SelectedIndex.
            Select Case e.NewValue
                Case CheckState.Checked
                    ' The list always ends with "-", so adding 34 to "-12-" gives "-12-34-".
                    Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value += Me.Listbox.Items(Me.Listbox.SelectedIndex).Value & "-"
                Case CheckState.Unchecked
                    Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Replace("-" & Me.Listbox.Items(Me.Listbox.SelectedIndex).Value & "-", "-")
            End Select


            Dim ds As DataSet = New DataSet
            Dim resultat() As Object
            resultat = connect_db.SQL_con("SELECT * FROM ViewLog where UserID = " & Me.OversigtDGV.CurrentRow.Cells("UserID").Value & " and Lnogle = '" & Lokalnogle & "'", "Ny", "logviewadmin CheckedListBox1_ItemCheck", Nothing, True, True)
            ds = resultat(0)
            Dim da As SqlClient.SqlDataAdapter = resultat(1)
            ds.Tables("Ny").Rows(0)("InterestGroup") = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value
            ' The same id is also removed from NotShowGroup, using the same "-id-" to "-"
            ' replacement.
            ds.Tables("Ny").Rows(0)("NotShowGroup") = ds.Tables("Ny").Rows(0)("NotShowGroup").ToString.Replace("-" & Me.Listbox.Items(Me.Listbox.SelectedIndex).Value & "-", "-")
            connect_db.SQL_SaveDataset(ds, da, "Ny", "Logviewadmin CheckedListBox1_ItemCheck")

            Dim t As String = get_int_names(Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString)
            Me.OversigtDGV.CurrentRow.Cells("Antal").ToolTipText = t
            ' The count is dashes less one, as in MedlemmerDGV_CellMouseClick.
            Me.OversigtDGV.CurrentRow.Cells("Antal").Value = Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Length - Me.OversigtDGV.CurrentRow.Cells("Medlemmer").Value.ToString.Replace("-", "").Length - 1
            Load_medlemmer()

        End If

    End Sub

    ''' <summary>
    ''' Checking a person in ListBox1 creates a watcher row for that person if none exists, then
    ''' selects it in the grid.
    ''' </summary>
    Private Sub ListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListBox1.ItemCheck
        If ListboxOptaget = False Then

            Dim ds As DataSet = New DataSet
            Dim resultat() As Object
            resultat = connect_db.SQL_con("SELECT * FROM ViewLog where UserID = " & Me.ListBox1.Items(Me.ListBox1.SelectedIndex).Value & " and Lnogle = '" & Lokalnogle & "'", "Ny", "logviewadmin CheckedListBox1_ItemCheck", Nothing, True, True)
            ds = resultat(0)
            Dim da As SqlClient.SqlDataAdapter = resultat(1)
            If ds.Tables("Ny").Rows.Count = 0 Then
                Dim Nyrow As DataRow
                Nyrow = ds.Tables("Ny").NewRow
                Nyrow("Lnogle") = Lokalnogle
                Nyrow("UserID") = Me.ListBox1.Items(Me.ListBox1.SelectedIndex).Value
                ' "-" is the empty form of each list, so appending "id-" later gives a well-formed
                ' "-id-".
                Nyrow("InterestGroup") = "-"
                Nyrow("NotShowGroup") = "-"
                Nyrow("InterestFunction") = "-"
                Nyrow("NotShowFunction") = "-"
                ds.Tables("Ny").Rows.Add(Nyrow)
                connect_db.SQL_SaveDataset(ds, da, "Ny", "Logviewadmin CheckedListBox1_ItemCheck")
            Else
                ' A row already exists, so nothing is written; this branch runs for unchecking
                ' too, so a watcher is only deleted through the grid's delete column.
                MsgBox("Er oprettet!!")
                ListboxOptaget = True
                Me.Listbox.SetItemChecked(e.Index, True)
                ListboxOptaget = False
            End If


            ' The grid is rebuilt to show the new row, then the row with this UserID is sought.
            Udfyld()
            For n = 0 To Me.OversigtDGV.Rows.Count - 1
                If Me.OversigtDGV.Rows(n).Cells("UserID").Value.ToString = Me.ListBox1.Items(Me.ListBox1.SelectedIndex).Value Then
                    ' Setting CurrentCell raises CellEnter, which loads this watcher's members and
                    ' functions because the flag is down.
                    Me.OversigtDGV.CurrentCell = Me.OversigtDGV("Navn", n)
                    Exit For
                End If
            Next

            ListBox1.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Opens NyFunktion for the current watcher and disables this form until it is enabled again.
    ''' </summary>
    Private Sub NyFunktion_Click(sender As Object, e As EventArgs) Handles NyFunktion.Click
        Dim NyFunktionVindue As New NyFunktion
        NyFunktionVindue.Owner = Me
        NyFunktionVindue.UserId = Me.OversigtDGV.CurrentRow.Cells("UserID").Value.ToString
        NyFunktionVindue.Show()
        ' When this form is enabled again, LogView_EnabledChanged runs UpdateFunktions, so any
        ' functions added there show up.
        Me.Enabled = False
    End Sub
    ''' <summary>
    ''' After the person picker (NyPerson) closes, the watchers and persons are read anew and the
    ''' window is enabled again, which reloads the functions.
    ''' </summary>
    Public Sub PersonFunctionRefresh()
        ' Returns when the form's handle does not exist, so nothing is reloaded into a form that
        ' was never created or is already destroyed.
        If Not Created Then Exit Sub
        Udfyld()
        Load_allepersoner()
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Also fires on disabling; only a change back to enabled with a current row reloads the
    ''' functions.
    ''' </summary>
    Private Sub LogView_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        If Me.Enabled AndAlso Me.OversigtDGV.CurrentRow IsNot Nothing Then
            UpdateFunktions()
        End If

    End Sub
    ''' <summary>
    ''' Fills CheckedListBox2 with the current watcher's functions from InterestFunction, each named
    ''' "function / plan". An item is checked unless NotShowFunction lists it.
    ''' </summary>
    Private Sub UpdateFunktions()
        CheckedListBox2.DisplayMember = "Text"
        CheckedListBox2.ValueMember = "Value"

        ' Only rows with Overskrift '0' are searched for function names.
        Dim k1 As String = "SELECT * FROM Ugeplanadmin where  Lnogle = '" & Lokalnogle & "' and Overskrift = '0' order by Gruppenr"
        Dim ds As DataSet = connect_db.SQL_con(k1, "Ugeplanadmin", "NyFunktion Load")

        Dim Viewlog_sel As String
        Viewlog_sel = "SELECT TOP 1 * FROM ViewLog where UserID = " & Me.OversigtDGV.CurrentRow.Cells("UserID").Value.ToString & " and Lnogle = '" & Lokalnogle & "'"
        Dim Viewlog As New DataSet
        Viewlog = connect_db.SQL_con(Viewlog_sel, "Viewlog", "NyPerson Load_allepersoner", Nothing, False, False)
        ' Both strings are dash-delimited lists of "planId|Nr" pairs, such as "-3|7-5|2-".
        Dim InterestFunction As String = Viewlog.Tables("Viewlog").Rows(0)("InterestFunction").ToString
        Dim NotShowFunction As String = Viewlog.Tables("Viewlog").Rows(0)("NotShowFunction").ToString
        Dim notShownPos As Integer

        CheckedListBox2.Items.Clear()
        Dim Liste As DataSet = New DataSet
        Liste = connect_db.SQL_con("SELECT id,Navn FROM [Plan] where  Lnogle = '" & Lokalnogle & "' and Front = 'ja' order by id", "Bruger", "Kompetence_Load")
        Dim gruppe() As String
        ' "-3|7-5|2-" gives "3|7" and "5|2"; each is split again on "|" into the plan id and the
        ' function Nr.
        gruppe = InterestFunction.Trim("-").Split("-")
        For d = 0 To gruppe.Count - 1
            Dim gruppe1() As String = gruppe(d).Split("|")
            ' Pieces without "|", such as the empty piece from "-", are skipped.
            If gruppe1.Count > 1 Then
                Dim Plannavn As String = ""
                For x = 0 To Liste.Tables("Bruger").Rows.Count - 1
                    ' The plan name comes from the Plan row whose id equals the pair's first part;
                    ' if none matches it stays "".
                    If Liste.Tables("Bruger").Rows(x)("id") = gruppe1(0) Then
                        Plannavn = Liste.Tables("Bruger").Rows(x)("Navn")
                        Exit For
                    End If
                Next
                Dim kompnavn As String = ""
                For x = 0 To ds.Tables("Ugeplanadmin").Rows.Count - 1
                    ' A function is matched only when both its Nr and its Aplan equal the pair,
                    ' because Nr alone may repeat across plans.
                    If ds.Tables("Ugeplanadmin").Rows(x)("Nr") = gruppe1(1) Then
                        If gruppe1(0) = ds.Tables("Ugeplanadmin").Rows(x)("Aplan") Then
                            kompnavn = ds.Tables("Ugeplanadmin").Rows(x)("Navn")
                            Exit For
                        End If
                    End If
                Next
                ' Value keeps the raw "planId|Nr" pair so the item can be matched against the
                ' stored strings.
                CheckedListBox2.Items.Add(New With {.Text = kompnavn + " / " + Plannavn, .Value = gruppe(d)})
                ' Searched with dashes on both sides, so "-3|7-" does not match inside "-13|7-"; a
                ' pair that is not found is shown checked.
                notShownPos = InStr(NotShowFunction, "-" & gruppe1(0) & "|" & gruppe1(1) & "-")
                If notShownPos = 0 Then
                    CheckedListBox2.SetItemChecked(CheckedListBox2.Items.Count - 1, True)
                End If
            End If
        Next

    End Sub
End Class
