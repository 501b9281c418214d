' Lets the logged-on user choose which active, non-Admin users belong to their interest group for
' the current Lnogle, saved as a dash-wrapped id string in the InterestGroup column of their
' ViewLog row. Loading fills the checked list Listbox and checks the ids already in that string,
' also showing them as rows in MedlemmerDGV. ListBox2 and Listbox3 are hidden holding lists: the
' name filter parks non-matching items in ListBox2 and the plan combo parks excluded users in
' Listbox3, each keeping its check state. Every check change rebuilds the id string from all three
' lists, writes it to ViewLog and resyncs the grid.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class NyPerson

    ''' <summary>
    ''' Set to 1 while code adds, moves or checks items itself (load, filter, plan combo), so the
    ''' ItemCheck handler ignores those changes and writes nothing.
    ''' </summary>
    Dim ListboxOptaget As Integer = 0
    ''' <summary>
    ''' Every check change is already saved as it happens, so closing only calls
    ''' LogViewAdmin.PersonFunctionRefresh.
    ''' </summary>
    Private Sub NyPerson_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        LogViewAdmin.PersonFunctionRefresh()
    End Sub

    Private Sub NyPerson_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Rows are added positionally as (Id1, name, title, image), so this column order must
        ' match those Rows.Add calls. The hidden Id1 column is the key that UpdateUsers and the
        ' click handler match against, and column index 3 is the clickable minus image.
        MedlemmerDGV.Columns.Add("Id1", "Id1")
        MedlemmerDGV.Columns.Add("Navn", "Navn")
        MedlemmerDGV.Columns.Add("Titel", "Titel")
        Dim DataGridImgColumn As New DataGridViewImageColumn
        MedlemmerDGV.Columns.Add(DataGridImgColumn)
        MedlemmerDGV.Columns("Titel").Width = 40
        MedlemmerDGV.Columns(3).Width = 22
        MedlemmerDGV.Columns("Id1").Visible = False

        Load_allepersoner()
    End Sub

    ''' <summary>
    ''' Fills Listbox from the database, checks saved members and adds them to the grid, sets up the
    ''' hidden lists and binds the plan combo.
    ''' </summary>
    Private Sub Load_allepersoner()
        Listbox.Items.Clear()

        ' A null Lokalnogle is sent as an empty string here and in every other query, so the
        ' parameter is never null.
        Dim sql As String = "SELECT Fatherid, id, Navn,Id1,LDAPTitle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Aktive = 1 and Bruger <> 'Admin' order by Navn"
        Dim da As SqlDataAdapter = New SqlDataAdapter(sql, conn(0))
        da.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        Dim ds As New DataSet
        da.Fill(ds, "Data")
        Listbox.DisplayMember = "Text"
        Listbox.ValueMember = "Value"

        sql = "SELECT TOP 1 * FROM ViewLog where UserID = @UserID and Lnogle = @Lnogle"
        Dim dsLog As New DataSet
        Dim daLog As SqlDataAdapter = New SqlDataAdapter(sql, conn(0))
        daLog.SelectCommand.Parameters.AddWithValue("@UserID", Logon_user.Id1)
        daLog.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        daLog.Fill(dsLog, "Viewlog")
        ' Requires a ViewLog row for this user and Lnogle, otherwise Rows(0) throws. InterestGroup
        ' holds ids between dashes, e.g. "-4-14-".
        Dim interestGroup As String = dsLog.Tables("Viewlog").Rows(0).Item("InterestGroup").ToString()

        ListboxOptaget = 1
        For i = 0 To ds.Tables("Data").Rows.Count - 1
            ds.Tables("Data").Rows(i).Item("Navn") = ds.Tables("Data").Rows(i).Item("Navn").ToString & " / " & ds.Tables("Data").Rows(i).Item("LDAPTitle").ToString
            ' Items are anonymous objects read late-bound elsewhere through .text and .value: Text
            ' is the Id1toNavn name of Fatherid plus id in parentheses, Value is Id1.
            Listbox.Items.Add(New With {.Text = Id1toNavn(ds.Tables("Data").Rows(i).Item("Fatherid")) & " (" & ds.Tables("Data").Rows(i).Item("id") & ")", .Value = ds.Tables("Data").Rows(i).Item("Id1")})

            ' Searching for the id wrapped in dashes avoids partial matches: with "-4-14-", id 14
            ' looks for "-14-" and is found, while id 1 looks for "-1-" and is not.
            If InStr(interestGroup, "-" & ds.Tables("Data").Rows(i).Item("Id1") & "-") > 0 Then
                Me.Listbox.SetItemChecked(Listbox.Items.Count - 1, True)
                MedlemmerDGV.Rows.Add(ds.Tables("Data").Rows(i).Item("Id1"), Id1toNavn(ds.Tables("Data").Rows(i).Item("Fatherid")) & " (" & ds.Tables("Data").Rows(i).Item("id") & ")", "", Image.FromFile(Application.StartupPath + "/Resources/minus.jpg"))
            End If
        Next
        ' Sorted stays off while adding so that Items.Count - 1 is the item just added when
        ' SetItemChecked uses it; the filter and combo handlers turn it off for the same reason.
        Listbox.Sorted = True
        ListboxOptaget = 0


        ListBox2.DisplayMember = "Text"
        ListBox2.ValueMember = "Value"
        ListBox2.Visible = False

        Listbox3.DisplayMember = "Text"
        Listbox3.ValueMember = "Value"
        Listbox3.Visible = False

        Dim ds1 As New DataSet
        ' Only plans marked Front = 'ja'. A "Vælg" row with id 0 is inserted first, and the combo
        ' handler treats index 0 as no plan filter.
        Dim daPlan As SqlDataAdapter = New SqlDataAdapter("SELECT id,Navn FROM [Plan] where  Lnogle = @Lnogle and Front = 'ja' order by id", conn(0))
        daPlan.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        daPlan.Fill(ds1, "Bruger")
        Dim dr1 = ds1.Tables("Bruger").NewRow
        dr1.Item("id") = "0"
        dr1.Item("Navn") = "Vælg"
        ds1.Tables("Bruger").Rows.InsertAt(dr1, 0)
        With Me.ComboBox1
            .DataSource = ds1.Tables("Bruger")
            .DisplayMember = "Navn"
            .ValueMember = "id"
        End With

    End Sub


    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Listbox.ItemCheck
        ' ItemCheck fires before the check state changes, so CheckedItems still holds the old
        ' state. ListboxOptaget is 1 while Load checks items, so those checks save nothing.
        If ListboxOptaget = 1 Then Exit Sub

        Dim sql As String
        Dim line As String = "-"
        For Each itemChecked In Me.Listbox.CheckedItems
            ' Keeps every other checked item, and keeps the clicked item only when it is being
            ' checked. Unchecking 7 with 3 and 7 checked gives "-3-".
            If (itemChecked.value = Me.Listbox.Items(e.Index).Value AndAlso e.NewValue = CheckState.Checked) OrElse itemChecked.value <> Me.Listbox.Items(e.Index).Value Then
                line &= String.Format("{0}-", itemChecked.value.ToString)
            End If
        Next
        ' A newly checked item is not yet in CheckedItems, so it is appended here: checking 9 with
        ' 3 and 7 checked gives "-3-7-9-".
        If InStr(line, "-" & Me.Listbox.Items(e.Index).Value.ToString & "-") = 0 AndAlso e.NewValue = CheckState.Checked Then
            line &= Me.Listbox.Items(e.Index).Value.ToString & "-"
        End If

        ' Checked items parked in the hidden lists are included so filtering never drops saved
        ' members.
        For Each itemChecked In Me.Listbox3.CheckedItems
            line &= String.Format("{0}-", itemChecked.value.ToString)
        Next

        For Each itemChecked In Me.ListBox2.CheckedItems
            line &= String.Format("{0}-", itemChecked.value.ToString)
        Next


        ' Both checking and unchecking also strip "-id-" of the clicked item from NotShowGroup,
        ' replacing it with "-".
        sql = "Update ViewLog Set InterestGroup = @InterestGroup,NotShowGroup = REPLACE(NotShowGroup,@Selected, '-') " & _
        " where UserID = @UserID and Lnogle = @Lnogle"
        Using daUpdate As SqlDataAdapter = New SqlDataAdapter(sql, conn(0))
            Dim cmd As SqlCommand = daUpdate.SelectCommand
            cmd.Parameters.AddWithValue("@InterestGroup", line)
            cmd.Parameters.AddWithValue("@Selected", "-" & Me.Listbox.Items(e.Index).Value.ToString & "-")
            cmd.Parameters.AddWithValue("@UserID", Logon_user.Id1)
            cmd.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            ' The shared connection is opened only if it was closed and is closed again
            ' afterwards, so a connection someone else left open stays open.
            Dim wasClosed As Boolean = cmd.Connection.State = ConnectionState.Closed
            If wasClosed Then cmd.Connection.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                If wasClosed Then cmd.Connection.Close()
            End Try
        End Using
        ' Brings the grid in line with the string just saved.
        UpdateUsers(line)

    End Sub

    ''' <summary>
    ''' Used after a hidden list item has already been unchecked, so CheckedItems is current and
    ''' needs none of the ItemCheck adjustments; selected is the id stripped from NotShowGroup.
    ''' </summary>
    Private Sub SaveCheckedItems(ByVal selected As String)
        Dim line As String = "-"
        For Each itemChecked In Me.Listbox.CheckedItems
            line &= String.Format("{0}-", itemChecked.value.ToString)
        Next
        For Each itemChecked In Me.Listbox3.CheckedItems
            line &= String.Format("{0}-", itemChecked.value.ToString)
        Next
        For Each itemChecked In Me.ListBox2.CheckedItems
            line &= String.Format("{0}-", itemChecked.value.ToString)
        Next
        Dim sql As String = "Update ViewLog Set InterestGroup = @InterestGroup,NotShowGroup = REPLACE(NotShowGroup,@Selected, '-') " & _
        " where UserID = @UserID and Lnogle = @Lnogle"
        Using daUpdate As SqlDataAdapter = New SqlDataAdapter(sql, conn(0))
            Dim cmd As SqlCommand = daUpdate.SelectCommand
            cmd.Parameters.AddWithValue("@InterestGroup", line)
            cmd.Parameters.AddWithValue("@Selected", "-" & selected & "-")
            cmd.Parameters.AddWithValue("@UserID", Logon_user.Id1)
            cmd.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            Dim wasClosed As Boolean = cmd.Connection.State = ConnectionState.Closed
            If wasClosed Then cmd.Connection.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                If wasClosed Then cmd.Connection.Close()
            End Try
        End Using
    End Sub

    Private Sub UpdateUsers(ByVal CheckedItems As String)
        Dim line As String = "-"
        ' Walks backwards so removing a row doesn't shift unvisited indexes; line collects the ids
        ' whose rows stay.
        For i = MedlemmerDGV.Rows.Count - 1 To 0 Step -1
            If InStr(CheckedItems, "-" & MedlemmerDGV.Rows(i).Cells("Id1").Value.ToString & "-") = 0 Then
                MedlemmerDGV.Rows.Remove(MedlemmerDGV.Rows(i))
            Else
                line &= MedlemmerDGV.Rows(i).Cells("Id1").Value.ToString & "-"
            End If
        Next

        ' Adds a row for each id in the string with no row yet, taking id and text from Listbox
        ' and then Listbox3; ListBox2 items are not scanned here.
        For Each itemChecked In Me.Listbox.Items
            If InStr(CheckedItems, "-" & itemChecked.value & "-") > 0 AndAlso InStr(line, "-" & itemChecked.value & "-") = 0 Then
                MedlemmerDGV.Rows.Add(itemChecked.value, itemChecked.text, "", Image.FromFile(Application.StartupPath + "/Resources/minus.jpg"))
            End If
        Next

        For Each itemChecked In Me.Listbox3.Items
            If InStr(CheckedItems, "-" & itemChecked.value & "-") > 0 AndAlso InStr(line, "-" & itemChecked.value & "-") = 0 Then
                MedlemmerDGV.Rows.Add(itemChecked.value, itemChecked.text, "", Image.FromFile(Application.StartupPath + "/Resources/minus.jpg"))
            End If
        Next

        ' Orders the grid by the visible name column.
        MedlemmerDGV.Sort(MedlemmerDGV.Columns(1), ListSortDirection.Ascending)
    End Sub

    ''' <summary>
    ''' Case-insensitive substring filter on Id1toNavn. Matching items first come back from
    ''' ListBox2, then non-matching ones move out of Listbox, each keeping its check state. InStr
    ''' with an empty search string returns 1, so clearing the box brings every item back.
    ''' </summary>
    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ListboxOptaget = 1
        Listbox.Sorted = False
        For i = ListBox2.Items.Count - 1 To 0 Step -1
            If InStr(Id1toNavn(ListBox2.Items(i).Value).ToString.ToLower, TextBox3.Text.ToLower) > 0 Then
                Dim checked As Boolean = ListBox2.GetItemCheckState(i)
                Listbox.Items.Add(ListBox2.Items(i))
                Me.Listbox.SetItemChecked(Listbox.Items.Count - 1, checked)
                ListBox2.Items.RemoveAt(i)
            End If
        Next
        For i = Me.Listbox.Items.Count - 1 To 0 Step -1
            If InStr(Id1toNavn(Me.Listbox.Items(i).Value).ToString.ToLower, TextBox3.Text.ToLower) = 0 Then
                Dim checked As Boolean = Me.Listbox.GetItemCheckState(i)
                ListBox2.Items.Add(Me.Listbox.Items(i))
                Me.ListBox2.SetItemChecked(ListBox2.Items.Count - 1, checked)
                Listbox.Items.RemoveAt(i)
            End If
        Next

        Listbox.Sorted = True
        ListboxOptaget = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Clearing the text first runs the filter handler, which returns every ListBox2 item to
        ' Listbox before the plan filter runs.
        TextBox3.Text = ""
        ListboxOptaget = 1
        Listbox.Sorted = False
        ' Returns everything parked by the previous plan choice, so each choice starts from the
        ' full list.
        For i = Me.Listbox3.Items.Count - 1 To 0 Step -1
            Dim checked As Boolean = Me.Listbox3.GetItemCheckState(i)
            Listbox.Items.Add(Me.Listbox3.Items(i))
            Me.Listbox.SetItemChecked(Me.Listbox.Items.Count - 1, checked)
            Me.Listbox3.Items.RemoveAt(i)
        Next

        ' Index 0 is the inserted "Vælg" row, meaning no plan filter.
        If ComboBox1.SelectedIndex = 0 Then
            ListboxOptaget = 0
            Exit Sub
        End If
        For i = Listbox.Items.Count - 1 To 0 Step -1
            Dim sb As Object = New SingleUser
            All_Users.GetSingelUserFromId1(sb, Listbox.Items(i).Value)

            ' Users for whom Ansat_I_Fremtid, given the selected plan id and the user's PlanAnsat,
            ' does not return "Ja" are moved to Listbox3 with their check state.
            If Ansat_I_Fremtid(ComboBox1.SelectedValue, sb.PlanAnsat, "", 0) <> "Ja" Then
                Dim checked As Boolean = Me.Listbox.GetItemCheckState(i)
                Listbox3.Items.Add(Listbox.Items(i))
                Me.Listbox3.SetItemChecked(Listbox3.Items.Count - 1, checked)
                Me.Listbox.Items.RemoveAt(i)
            End If
        Next
        Listbox.Sorted = True
        ListboxOptaget = 0
    End Sub


    Private Sub MedlemmerDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MedlemmerDGV.CellMouseClick
        ' Only clicks on the image column of a real row count; header clicks have RowIndex -1.
        If e.ColumnIndex <> 3 OrElse e.RowIndex <= -1 Then
            Exit Sub
        End If


        Dim mess As String
        Dim caption As String
        Dim style As MessageBoxButtons

        mess = "Er du sikker på at du vil slette?"
        caption = "Slette?"
        style = MessageBoxButtons.YesNo ' Buttons to display

        If MessageBox.Show(Me, mess, caption, style) <> Windows.Forms.DialogResult.Yes Then Return

        ' Unchecking an item in Listbox raises ItemCheck, which saves the new string and removes
        ' the row through UpdateUsers.
        For Each itemCh In Me.Listbox.Items
            If itemCh.value.ToString = MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString Then
                Dim i1 As Integer

                i1 = Me.Listbox.FindString(itemCh.text)
                If i1 > -1 Then
                    Me.Listbox.SetItemChecked(i1, False)
                End If
                Exit For
            End If
        Next

        ' ItemCheck is only wired to Listbox, so for the hidden lists the change is saved and the
        ' grid row is removed here directly.
        For Each itemCh In Me.ListBox2.Items
            If itemCh.value.ToString = MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString Then
                Dim i1 As Integer

                i1 = Me.ListBox2.FindString(itemCh.text)
                If i1 > -1 Then
                    Me.ListBox2.SetItemChecked(i1, False)
                End If
                SaveCheckedItems(itemCh.value.ToString)
                MedlemmerDGV.Rows.Remove(MedlemmerDGV.Rows(e.RowIndex))
                Return
            End If
        Next

        For Each itemCh In Me.Listbox3.Items
            If itemCh.value.ToString = MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString Then
                Dim i1 As Integer

                i1 = Me.Listbox3.FindString(itemCh.text)
                If i1 > -1 Then
                    Me.Listbox3.SetItemChecked(i1, False)
                End If
                SaveCheckedItems(itemCh.value.ToString)
                MedlemmerDGV.Rows.Remove(MedlemmerDGV.Rows(e.RowIndex))
                Exit For
            End If
        Next

    End Sub
End Class
