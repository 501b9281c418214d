' Lets a user choose which plan-admin functions they follow, and stores that choice as a
' dash-delimited list in their ViewLog row. The combo box picks a plan. The checked list shows
' that plan's current functions, with the ones already followed ticked. The grid lists the
' followed functions across plans, each with a delete icon. Checking, unchecking or deleting
' writes to ViewLog at once and then rebuilds the grid or the list from the database, and the
' Udfylder flag keeps programmatic ticking apart from user clicks.
Imports System.ComponentModel

Public Class NyFunktion
    ''' <summary>
    ''' Chooses the ViewLog row that is read and updated, so it must be set before the form loads.
    ''' </summary>
    Public UserId As Integer
    Dim dsFunktioner As DataSet
    ''' <summary>
    ''' True while Udfyld_Listbox fills the list, so the ItemCheck events raised by SetItemChecked
    ''' do not write to the database.
    ''' </summary>
    Dim Udfylder As Boolean = False

    Private Sub NyPerson_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables the owner form; Owner must be set when this form is shown, or this line
        ' throws.
        Me.Owner.Enabled = True
    End Sub

    Private Sub NyFunktion_Load(sender As Object, e As EventArgs) Handles Me.Load
        Listbox.DisplayMember = "Text"
        Listbox.ValueMember = "Value"
        MedlemmerDGV.Columns.Add("Id1", "Id1")
        MedlemmerDGV.Columns.Add("Funktion", "Funktion")
        MedlemmerDGV.Columns.Add("Plan", "Plan")
        Dim b As New DataGridViewImageColumn
        MedlemmerDGV.Columns.Add(b)
        MedlemmerDGV.Columns.Add("Order", "Order")
        MedlemmerDGV.Columns("Order").Visible = False
        MedlemmerDGV.Columns("Plan").Width = 60
        ' Column 3 is the unnamed image column holding the delete icon, and the click handler
        ' relies on this index.
        MedlemmerDGV.Columns(3).Width = 22
        Dim s2 As String
        MedlemmerDGV.Columns("Id1").Visible = False
        s2 = "SELECT * FROM Ugeplanadmin where  Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Overskrift = '0' order by Gruppenr"
        ' Loaded before the combo box is bound, because binding raises SelectedIndexChanged, whose
        ' handler reads this data set.
        dsFunktioner = SQL_con(s2, "Ugeplanadmin", "NyFunktion Load", Nothing, False, True, "", "")
        Dim dsPlan As New DataSet
        s2 = "SELECT id,Navn FROM [Plan] where  Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Front = 'ja' order by id"
        dsPlan = SQL_con(s2, "Bruger", "Kompetence_Load", Nothing, False, True, "", "")

        With ComboBox1

            .DataSource = dsPlan.Tables("Bruger")
            .DisplayMember = "Navn"
            .ValueMember = "id"
            .SelectedIndex = 0
        End With

        ' UdfyldValgteFunktioner must run after binding, since it looks up plan names among the
        ' combo box items.
        Udfyld_Listbox()
        UdfyldValgteFunktioner()
        If MedlemmerDGV.Rows.Count > 0 Then
            Try
                ' Selects the plan of the first grid row, which after sorting has the lowest Order
                ' key. FindString returns -1 when no item begins with that name, and a missing
                ' cell value throws, which falls back to the first plan.
                Dim Aplan As String = ComboBox1.FindString(MedlemmerDGV.Rows(0).Cells("Plan").Value.ToString)
                ComboBox1.SelectedIndex = Aplan
            Catch ex As Exception
                ComboBox1.SelectedIndex = 0
            End Try
        Else
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub UdfyldValgteFunktioner()
        Dim Celle As String
        Dim ds1 As DataSet
        Dim entries() As String
        ds1 = SQL_con("SELECT TOP 1 * FROM ViewLog where UserID = " & UserId & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "ViewLog", "NyFunktion Load", Nothing, False, True, "", "")
        ' InterestFunction holds entries like "-3|12-5|7-". Trimming the outer dashes and
        ' splitting gives "3|12" and "5|7", each a plan id and a function number. With no ViewLog
        ' row for this user and key, Rows(0) throws.
        Celle = ds1.Tables("ViewLog").Rows(0)("InterestFunction").ToString.Trim({"-"c})
        entries = Celle.Split("-"c)
        MedlemmerDGV.Rows.Clear()
        For k As Integer = 0 To entries.Count - 1
            ' Doubled dashes produce empty entries, which are skipped.
            If entries(k) <> "" Then
                Dim firma As String = ""
                Dim entryParts() As String
                entryParts = entries(k).Split("|"c)

                For k2 = 0 To ComboBox1.Items.Count - 1
                    ' Finds the plan name by matching the plan id against the first column of the
                    ' combo box's bound rows; an unmatched id leaves the name empty.
                    If entryParts(0) = ComboBox1.Items(k2).row.itemarray(0) Then
                        firma = ComboBox1.Items(k2).row.itemarray(1)
                        Exit For
                    End If
                Next

                ' Entries that match no loaded function row add nothing to the grid.
                For k3 = 0 To dsFunktioner.Tables("Ugeplanadmin").Rows.Count - 1
                    If dsFunktioner.Tables("Ugeplanadmin").Rows(k3)("Aplan") = entryParts(0) AndAlso dsFunktioner.Tables("Ugeplanadmin").Rows(k3)("Nr") = entryParts(1) Then
                        ' The Order key is the plan id plus Gruppenr left-padded to ten digits, so
                        ' the string sort follows group order: plan "3" with Gruppenr 42 gives
                        ' "30000000042".
                        Dim paddedGruppenr As String = "00000000000000" & dsFunktioner.Tables("Ugeplanadmin").Rows(k3)("Gruppenr")
                        paddedGruppenr = paddedGruppenr.Substring(paddedGruppenr.Length - 10, 10)
                        MedlemmerDGV.Rows.Add(entries(k), dsFunktioner.Tables("Ugeplanadmin").Rows(k3)("Navn"), firma, Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"), entryParts(0) & paddedGruppenr)
                        Exit For
                    End If
                Next
            End If
        Next
        MedlemmerDGV.Sort(MedlemmerDGV.Columns("Order"), ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub Udfyld_Listbox() Handles ComboBox1.SelectedIndexChanged

        ' Skips the fill when no data is loaded or no plan is selected, as when the delete handler
        ' briefly sets the index to -1.
        If dsFunktioner IsNot Nothing Then
            If ComboBox1.SelectedIndex <> -1 Then
                Udfylder = True
                Listbox.Items.Clear()
                For k1 = 0 To dsFunktioner.Tables("Ugeplanadmin").Rows.Count - 1
                    If dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Aplan").ToString = ComboBox1.SelectedValue.ToString Then
                        ' Keeps only functions whose Funktions_Slut is not below datotodate's
                        ' value for today and whose Hent and Hent1 are both empty.
                        If CInt(dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Funktions_Slut").ToString) >= datotodate(Date.Now) Then
                            If dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Hent").ToString = "" Then
                                If dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Hent1").ToString = "" Then
                                    ' Each item's Value is "plan|number", the same form that is
                                    ' stored in ViewLog.
                                    Listbox.Items.Add(New With {.Text = dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Navn").ToString, .Value = dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Aplan").ToString & "|" & dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Nr").ToString})
                                    ' Queries ViewLog again for each listed function. Wrapping the
                                    ' key in dashes stops "3|1" from matching inside "-3|12-".
                                    If InStr(SQL_con("SELECT TOP 1 * FROM ViewLog where UserID = " & UserId & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "ViewLog", "NyFunktion Load", Nothing, False, True, "", "").Tables("ViewLog").Rows(0)("InterestFunction"), "-" & dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Aplan").ToString & "|" & dsFunktioner.Tables("Ugeplanadmin").Rows(k1)("Nr").ToString & "-") > 0 Then
                                        Listbox.SetItemChecked(Listbox.Items.Count - 1, True)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                Udfylder = False
            End If
        End If

    End Sub

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles Listbox.ItemCheck
        If Udfylder = False Then
            ' ItemCheck fires before the box changes, so NewValue is the state about to be
            ' applied.
            If e.NewValue = CheckState.Checked Then
                ' Appending "value-" relies on the stored list already ending in a dash, which
                ' keeps entries dash-delimited. The same key is removed from NotShowFunction.
                SQL_command("Update ViewLog Set InterestFunction = InterestFunction + '" & Replace(sender.selecteditem.value.ToString, "'", "''") & "-',NotShowFunction = REPLACE(NotShowFunction,'-" & Replace(sender.selecteditem.value.ToString, "'", "''") & "-', '-')  where UserID =" & UserId & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "NyFunkion_LogView CheckedListBox1_ItemCheck", Nothing, True, "")
            Else
                ' Replacing "-value-" with "-" drops the entry but keeps the neighbouring
                ' delimiters, so removing "3|12" from "-3|12-5|7-" leaves "-5|7-".
                SQL_command("Update ViewLog Set InterestFunction = REPLACE(InterestFunction,'-" & Replace(sender.selecteditem.value.ToString, "'", "''") & "-', '-') ,NotShowFunction = REPLACE(NotShowFunction,'-" & Replace(sender.selecteditem.value.ToString, "'", "''") & "-', '-')  where UserID =" & UserId & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "NyPerosn_LogView CheckedListBox1_ItemCheck", Nothing, True, "")
            End If
            ' Rebuilds the grid from the updated ViewLog row.
            UdfyldValgteFunktioner()
        End If
    End Sub

    Private Sub MedlemmerDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles MedlemmerDGV.CellMouseClick
        ' Acts only on clicks in the delete-icon column of a data row; header clicks have RowIndex
        ' -1.
        If e.ColumnIndex = 3 Then
            If e.RowIndex > -1 Then
                Dim msg As String
                Dim title As String
                Dim response As DialogResult
                msg = "Er du sikker på at du vil slette?"
                title = "Slette?"
                response = MessageBox.Show(Me, msg, title, MessageBoxButtons.YesNo)
                If response = DialogResult.Yes Then
                    SQL_command("Update ViewLog Set InterestFunction = REPLACE(InterestFunction,'-" & Replace(MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString, "'", "''") & "-', '-') ,NotShowFunction = REPLACE(NotShowFunction,'-" & Replace(MedlemmerDGV.Rows(e.RowIndex).Cells("Id1").Value.ToString, "'", "''") & "-', '-')  where UserID =" & UserId & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "NyPerosn_LogView CheckedListBox1_ItemCheck", Nothing, True, "")
                    MedlemmerDGV.Rows.Remove(MedlemmerDGV.Rows(e.RowIndex))
                    Dim Index As Integer = ComboBox1.SelectedIndex
                    ' Setting the same index raises no event, so the index is cleared first.
                    ' Restoring it raises SelectedIndexChanged, which refreshes the ticks in the
                    ' list.
                    ComboBox1.SelectedIndex = -1
                    ComboBox1.SelectedIndex = Index
                End If
            End If
        End If
    End Sub
End Class
