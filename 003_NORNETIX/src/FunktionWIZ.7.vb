' Loads one stored record from the Ugeplanadmin table into the editing controls of this form when
' the user double-clicks a row of DataGridView1. One SqlConnection serves several parameterized
' queries keyed by plannr and Lokalnogle. Two queries fill the ordering grids Printdgv1 and
' Printdgv2, and a third fills two checked lists with the plan's other current records. The chosen
' record is then read into combos, checkboxes, numeric fields and colour swatches, while the
' form-level values AntalRows, Hoejste_NR, AdminId1, Gruppenr and Nr are set along the way.
' Loading_Page stays True until the autofordel rules have been read and Tjek_error has run;
' SeeIfFunktionHide and dgvCombo_TextChanged are called after it is reset.
Imports System.Data.SqlClient
Imports NORNETIX.AppComponents

Partial Public Class FunktionWIZ
    Inherits Form

    ''' <summary>
    ''' Double-click handler that puts the form into edit mode for the record whose Nr is in the Id1
    ''' cell of the current row. All reads of the record happen before ds2 is cleared near the end.
    ''' The Nr read back from that record is what the grid selection and the autofordel query use.
    ''' </summary>
    Private Sub Redigere_Click() Handles DataGridView1.MouseDoubleClick
        ' Nothing happens unless a row is current and its Id1 cell holds a value; that value
        ' becomes the @Nr parameter for the queries that exclude or fetch the edited record.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso DataGridView1.CurrentRow.Cells("Id1").Value <> Nothing Then

            ' Held True for the whole load and set back to False only after Tjek_error, near the
            ' end of the method.
            Loading_Page = True
            ' The Using block disposes the connection at End Using, including when a later step
            ' throws.
            Using conn As New SqlConnection
            conn.ConnectionString = DatoHelper.conn(0)

            conn.Open()
            Dim ds2 As New DataSet
            Dim ds_Alle As New DataSet
            ' First pass: every record of the plan in Gruppenr order, used to build Printdgv1 and
            ' to collect the category flags and the highest Nr.
            Dim sqlstring As String = "SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle  order by Gruppenr"
            Dim da As SqlDataAdapter = New SqlDataAdapter(sqlstring, conn)
            da.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
            ' If() with two arguments sends an empty string when Lokalnogle is Nothing, so the
            ' parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            da.Fill(ds_Alle, "Plan")
            Dim i As Integer = 0
            ' Both grids and the AntalRows counter are reset before refilling, so a previous load
            ' leaves no rows behind. AntalRows ends up equal to the number of rows added to
            ' Printdgv1, and the selection loop near the end uses it as its bound.
            Printdgv1.Rows.Clear()
            Printdgv2.Rows.Clear()
            AntalRows = 0

            ' Each flag is set when a current record of the plan uses Fremmode_kategori 3, 1 or 2.
            ' These flags decide below which of the entries Syg, Møder and Fravær dgvCombo offers.
            Dim Foundsygfreaek As Boolean = False
            Dim FoundFravær As Boolean = False
            Dim FoundMøder As Boolean = False
            Udfyld_SpcKompetencerCombobox()

            While i < ds_Alle.Tables("Plan").Rows.Count
                ' A missing end date is replaced in the in-memory row only by a value that sorts
                ' after any end date in the same eight-digit form. A record without an end date is
                ' therefore treated as current by the comparison below.
                If ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString = "" Then ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut") = "30000101"

                ' A string comparison: today's value from DatoHelper.datotodate is compared with
                ' the stored end date, and a record is kept when it has not yet ended.
                If DatoHelper.datotodate(DateTime.Now.ToShortDateString) <= ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString Then
                    ' The third cell is i + 1, the one-based position in the full Gruppenr order,
                    ' counting expired rows too. If the third row is expired, the fourth row still
                    ' gets 4, so the numbering can have gaps.
                    Printdgv1.Rows.Add(ds_Alle.Tables("Plan").Rows(i).Item("Nr"), ds_Alle.Tables("Plan").Rows(i).Item("Navn"), i + 1)

                    If ds_Alle.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "3" Then
                        Foundsygfreaek = True
                    End If
                    If ds_Alle.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "1" Then
                        FoundMøder = True
                    End If
                    If ds_Alle.Tables("Plan").Rows(i).Item("Fremmode_kategori").ToString = "2" Then
                        FoundFravær = True
                    End If
                    ' Counts only the rows actually added to Printdgv1.
                    AntalRows += 1
                End If
                ' Hoejste_NR is taken over every row, expired or not, and is never reset in this
                ' method, so it keeps the largest Nr it has seen across calls. CInt throws if Nr
                ' is not numeric.
                If CInt(ds_Alle.Tables("Plan").Rows(i).Item("Nr").ToString) > Hoejste_NR Then
                    Hoejste_NR = CInt(ds_Alle.Tables("Plan").Rows(i).Item("Nr").ToString)
                End If

                i += 1
            End While

            ' Second pass over the same records, now in Gruppenr1 order, for Printdgv2.
            sqlstring = "SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle  order by Gruppenr1"
            Dim da2 As SqlDataAdapter = New SqlDataAdapter(sqlstring, conn)
            da2.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
            da2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            ' Clear empties the existing "Plan" table, so the second Fill starts from no rows
            ' instead of appending duplicates to the first result.
            ds_Alle.Clear()
            da2.Fill(ds_Alle, "Plan")

            i = 0
            Printdgv2.Rows.Clear()

            While i < ds_Alle.Tables("Plan").Rows.Count
                If ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString = "" Then ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut") = "30000101"

                If DatoHelper.datotodate(DateTime.Now.ToShortDateString) <= ds_Alle.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString Then
                    ' As in the first pass, the third cell is the one-based position in Gruppenr1
                    ' order, expired rows included.
                    Printdgv2.Rows.Add(ds_Alle.Tables("Plan").Rows(i).Item("Nr"), ds_Alle.Tables("Plan").Rows(i).Item("Navn"), i + 1)
                End If
                i += 1
            End While

            Dim ds As New DataSet
            Dim hasCurrentRow As Boolean = DataGridView1.CurrentRow IsNot Nothing
            If hasCurrentRow Then
                ' Lists the plan's records other than the edited one that have not ended, or that
                ' have no end date (null or empty). Today's value is concatenated into the text,
                ' and the remaining values are bound as parameters.
                sqlstring = "select * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle and Nr <> @Nr and (Funktions_Slut >= " & DatoHelper.datotodate(DateTime.Now) & " or Funktions_Slut is null or Funktions_Slut = '') order by Gruppenr"
            Else
                sqlstring = "select * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle" & "  and (Funktions_Slut >= " & DatoHelper.datotodate(DateTime.Now) & " or Funktions_Slut is null or Funktions_Slut = '')  order by Gruppenr"
            End If
            Dim daList As SqlDataAdapter = New SqlDataAdapter(sqlstring, conn)
            daList.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
            daList.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            If hasCurrentRow Then
                daList.SelectCommand.Parameters.AddWithValue("@Nr", DataGridView1.CurrentRow.Cells("Id1").Value.ToString)
            End If
            daList.Fill(ds, "Plan")

            ' Both checked lists are bound to the same table. Nr is their value member, and the
            ' check loops below match it against AlsoInsertInFunction and CountFromFunctions.
            With CheckedListIndsaetFunctioner
                .DataSource = ds.Tables("Plan")
                .DisplayMember = "Navn"
                .ValueMember = "Nr"
                ' SelectedIndex is set only when rows exist, because index 0 on an empty list
                ' throws.
                If ds.Tables("Plan").Rows.Count > 0 Then .SelectedIndex = 0
            End With

            With CheckedListCount
                .DataSource = ds.Tables("Plan")
                .DisplayMember = "Navn"
                .ValueMember = "Nr"
                If ds.Tables("Plan").Rows.Count > 0 Then .SelectedIndex = 0
            End With

            ' While a record is being edited, the record grid and UdgaaetFunktioner are disabled,
            ' so a disabled grid cannot raise this double-click handler again until they are
            ' re-enabled.
            UdgaaetFunktioner.Enabled = False
            DataGridView1.Enabled = False
            Opretny.Enabled = True

            Gem1.Enabled = True

            ' In WinForms text a doubled ampersand shows as a literal "&" instead of marking a
            ' mnemonic; Tag holds the same string.
            Gem2.Text = "Gem && Luk"
            Gem2.Tag = "Gem && Luk"

            ' The import controls are reset first so that values from a previously edited record
            ' do not carry over when this record has no import settings.
            ImportFunktion.Checked = False
            ComboBoxVælgPlan.SelectedValue = 0
            ComboBoxVælgFunktion.SelectedValue = 0
            ImporterVikar.Checked = False
            OpretAutoTimeloennet.Checked = False
            ConvertImportCode.Checked = False

            ' Fetches only the edited record. Every later Rows(0) access assumes this query
            ' returned a row and throws IndexOutOfRange if none matched.
            sqlstring = "select * from Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle and Nr = @Nr"

            Dim da3 As SqlDataAdapter = New SqlDataAdapter(sqlstring, conn)
            da3.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
            da3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            da3.SelectCommand.Parameters.AddWithValue("@Nr", DataGridView1.CurrentRow.Cells("Id1").Value.ToString)
            da3.Fill(ds2, "Ugeplanadmin")
            ' The six fixed entries always come first; Syg, Møder and Fravær are appended
            ' conditionally below.
            dgvCombo.Items.Clear()
            dgvCombo.Items.Add("Vælg")
            dgvCombo.Items.Add("Alm. tj.")
            dgvCombo.Items.Add("Ingen")
            dgvCombo.Items.Add("Tidsløs")
            dgvCombo.Items.Add("Timelønnet")
            dgvCombo.Items.Add("Kompetencestyrende")

            ' A category that is unique per plan is offered only if no current record uses it yet,
            ' or if the edited record itself holds it. Example: another current record has
            ' category 1 and this one has 0, so FoundMøder is True and "Møder" is not added.
            If Foundsygfreaek = False Or ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "3" Then
                dgvCombo.Items.Add("Syg")
            End If

            If FoundMøder = False Or ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "1" Then
                dgvCombo.Items.Add("Møder")
            End If

            If FoundFravær = False Or ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "2" Then
                dgvCombo.Items.Add("Fravær")
            End If


            ' Import settings are read only when Hent_Fra_Anden_Plan is true; a bit column's
            ' Boolean gives "True" through ToString.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent_Fra_Anden_Plan").ToString = "True" Then
                ImportFunktion.Checked = True
                ' A Hent1 value without "[" selects function import; one containing "[" selects
                ' person import.
                If InStr(ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent1").ToString, "[") = 0 Then
                    RadioImportFunktion.Checked = True
                Else
                    RadioImportPerson.Checked = True
                End If
                Try
                    ' A Hent value other than "-1" is the plan to select directly. With "-1", the
                    ' plan is found by matching Person and Plantype from Hent1 against the third
                    ' column of each plan row.
                    If ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent").ToString <> "-1" Then
                        ComboBoxVælgPlan.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent").ToString
                    Else
                        ' Hent1 must contain a ";" here, or hent1Dele(1) is out of range. The
                        ' Catch below swallows that error, and the plan combo then keeps the value
                        ' 0 set earlier.
                        Dim hent1Dele As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent1").ToString.Split(";")
                        Dim Person As String = hent1Dele(0)
                        Dim Plantype As String = hent1Dele(1)
                        For i1 = 0 To ComboBoxVælgPlan.Items.Count - 1
                            Dim planVaerdier = ComboBoxVælgPlan.Items(i1).row.itemarray
                            ' The "#" prefix anchors Plantype to the start of the third column.
                            ' With Plantype P and Person Q, the value "P;Q;" matches: "#P;Q;"
                            ' contains "#P;", and "P;Q;" contains ";Q;". The loop does not stop at
                            ' a match, so the last matching plan wins.
                            If InStr("#" & planVaerdier(2), "#" & Plantype & ";") > 0 AndAlso InStr(planVaerdier(2), ";" & Person & ";") > 0 Then
                                ComboBoxVælgPlan.SelectedIndex = i1
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' The whole Hent1 value is used as the function key, and any error from
                    ' setting it is swallowed.
                    ComboBoxVælgFunktion.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("Hent1").ToString
                Catch ex As Exception
                End Try

                If ds2.Tables("Ugeplanadmin").Rows(0).Item("Import_vikar") = "4" Then
                    ImporterVikar.Checked = True
                Else
                    ImporterVikar.Checked = False
                End If
                ' The two sub-options are loaded only when ImporterVikar is checked; otherwise
                ' they keep the False set during the reset above.
                If ImporterVikar.Checked = True Then
                    If ds2.Tables("Ugeplanadmin").Rows(0).Item("AutoImportPerson").ToString = "True" Then
                        OpretAutoTimeloennet.Checked = True
                    Else
                        OpretAutoTimeloennet.Checked = False
                    End If
                    If ds2.Tables("Ugeplanadmin").Rows(0).Item("ConvertImportCode").ToString = "True" Then
                        ConvertImportCode.Checked = True
                    Else
                        ConvertImportCode.Checked = False
                    End If
                End If
            End If

            ' Fremmode_kategori maps to the combo text as 0 Alm. tj., 1 Møder, 2 Fravær, 3 Syg, 4
            ' Timelønnet, -1 Ingen, -2 Tidsløs, -3 Kompetencestyrende. Any other value leaves
            ' "Vælg".
            dgvCombo.Text = "Vælg"

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "0" Then
                dgvCombo.Text = "Alm. tj."
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "1" Then
                dgvCombo.Text = "Møder"
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "2" Then
                dgvCombo.Text = "Fravær"
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "3" Then
                dgvCombo.Text = "Syg"
            End If
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "4" Then
                dgvCombo.Text = "Timelønnet"
            End If
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "-1" Then
                dgvCombo.Text = "Ingen"
            End If
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "-2" Then
                dgvCombo.Text = "Tidsløs"
            End If
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Fremmode_kategori").ToString = "-3" Then
                dgvCombo.Text = "Kompetencestyrende"
            End If
            ' Tid1 and Tid2 are cleared and are filled only for the "Alm. tj." category.
            Tid1.Text = ""
            Tid2.Text = ""
            Dim Nextmodetid As Integer = 0
            If dgvCombo.Text = "Alm. tj." Then
                Tid1.Text = DatoHelper.FormaterTid(ds2.Tables("Ugeplanadmin").Rows(0).Item("Start").ToString)
                Tid2.Text = DatoHelper.FormaterTid(ds2.Tables("Ugeplanadmin").Rows(0).Item("Slut").ToString)
                ' Assumed checked here and cleared at the end of the loop below if all fourteen
                ' day entries equal Start and Slut.
                Dif_modetider.Checked = True

                ' Modetid_avanceret is split on Chr(255) into fourteen entries. Entries 0 to 6 go
                ' to the *_1 controls and entries 7 to 13 to the *_2 controls, in the order man,
                ' tir, ons, tor, fre, lor, son. Any other count leaves the per-day fields
                ' untouched and Dif_modetider checked.
                Dim modetidDage As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("Modetid_avanceret").ToString.Split(Chr(255))
                If modetidDage.Count = 14 Then
                    Dim foundOne As Boolean = False
                    Nextmodetid = 0
                    Dim fraTil As String()

                    Do
                        ' Every entry needs a Chr(254), or fraTil(1) throws.
                        fraTil = modetidDage(Nextmodetid).Split(Chr(254))
                        If Nextmodetid = 0 Then man_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 0 Then man_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 1 Then tir_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 1 Then tir_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 2 Then ons_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 2 Then ons_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 3 Then tor_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 3 Then tor_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 4 Then fre_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 4 Then fre_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 5 Then lor_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 5 Then lor_til_1.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 6 Then son_fra_1.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 6 Then son_til_1.Text = DatoHelper.FormaterTid(fraTil(1))

                        If Nextmodetid = 7 Then man_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 7 Then man_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 8 Then tir_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 8 Then tir_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 9 Then ons_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 9 Then ons_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 10 Then tor_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 10 Then tor_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 11 Then fre_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 11 Then fre_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 12 Then lor_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 12 Then lor_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        If Nextmodetid = 13 Then son_fra_2.Text = DatoHelper.FormaterTid(fraTil(0))
                        If Nextmodetid = 13 Then son_til_2.Text = DatoHelper.FormaterTid(fraTil(1))
                        ' An entry whose formatted from or to time differs from Tid1 or Tid2 marks
                        ' the record as having differing times.
                        If DatoHelper.FormaterTid(fraTil(0)) <> Tid1.Text Or DatoHelper.FormaterTid(fraTil(1)) <> Tid2.Text Then
                            foundOne = True
                        End If
                        ' Runs only on the last entry. If all fourteen entries matched Tid1 and
                        ' Tid2, the per-day option is switched off.
                        If Nextmodetid = 13 And foundOne = False Then
                            Dif_modetider.Checked = False
                        End If
                        Nextmodetid += 1
                    Loop Until Nextmodetid > 13

                End If

            End If
            ' Called directly once ImportFunktion and its related controls hold the record's
            ' values.
            ImportFunktion_CheckedChanged()

            ' The list is hidden while it is filled. Each item is selected in turn so that
            ' SelectedValue yields its Nr.
            CheckedListCount.Visible = False

            For i1 = CheckedListCount.Items.Count - 1 To 0 Step -1
                CheckedListCount.SelectedIndex = i1
                ' Both sides are wrapped in "-" so that only whole numbers match. A stored "5-12"
                ' becomes "-5-12-", which contains "-12-" but not "-2-".
                If InStr("-" & ds2.Tables("Ugeplanadmin").Rows(0).Item("CountFromFunctions").ToString & "-", "-" & CheckedListCount.SelectedValue & "-") > 0 Then
                    CheckedListCount.SetItemChecked(i1, True)
                Else
                    CheckedListCount.SetItemChecked(i1, False)
                End If
            Next

            ' With the separators trimmed, any remaining text means at least one function is
            ' counted, so the checkbox is ticked and the list is shown; otherwise the list stays
            ' hidden.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("CountFromFunctions").ToString.Trim(CChar("-")) <> "" Then
                CheckedboxSammentael.Checked = True
                CheckedListCount.Visible = True
            Else
                CheckedboxSammentael.Checked = False
            End If
            ' This list is hidden while its checks are set and is shown again afterwards whatever
            ' the result.
            CheckedListIndsaetFunctioner.Visible = False

            For i2 = CheckedListIndsaetFunctioner.Items.Count - 1 To 0 Step -1
                CheckedListIndsaetFunctioner.SelectedIndex = i2
                If InStr("-" & ds2.Tables("Ugeplanadmin").Rows(0).Item("AlsoInsertInFunction").ToString & "-", "-" & CheckedListIndsaetFunctioner.SelectedValue & "-") > 0 Then
                    CheckedListIndsaetFunctioner.SetItemChecked(i2, True)
                Else
                    CheckedListIndsaetFunctioner.SetItemChecked(i2, False)
                End If
            Next
            CheckedListIndsaetFunctioner.Visible = True

            TypeListBox1.Visible = False

            For i3 = TypeListBox1.Items.Count - 1 To 0 Step -1
                TypeListBox1.SelectedIndex = i3
                ' Same whole-value test as above, but with "|" as the separator around the Type
                ' column.
                If InStr("|" & ds2.Tables("Ugeplanadmin").Rows(0).Item("Type").ToString & "|", "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                    TypeListBox1.SetItemChecked(i3, True)
                Else
                    TypeListBox1.SetItemChecked(i3, False)
                End If
            Next
            ' TypeListBox1 is shown again only if it has items.
            If TypeListBox1.Items.Count > 0 Then TypeListBox1.Visible = True

            ' FunktionListBox1 is matched like TypeListBox1, using the FunktionList column; its
            ' visibility is not changed here.
            For i4 = FunktionListBox1.Items.Count - 1 To 0 Step -1
                FunktionListBox1.SelectedIndex = i4
                If InStr("|" & ds2.Tables("Ugeplanadmin").Rows(0).Item("FunktionList").ToString & "|", "|" & FunktionListBox1.SelectedValue & "|") > 0 Then
                    FunktionListBox1.SetItemChecked(i4, True)
                Else
                    FunktionListBox1.SetItemChecked(i4, False)
                End If
            Next


            ' AdminId1, Gruppenr and Nr are kept as strings on the form. Nr is later matched
            ' against the Id1 cells of the print grids and used as @FunktionNr.
            AdminId1 = ds2.Tables("Ugeplanadmin").Rows(0).Item("adminId1").ToString
            Navn.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Navn").ToString
            Kortnavn.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Oversigtnavn").ToString

            ' The short-name field and its label are hidden whatever the stored value.
            Kortnavn.Visible = False
            Label99.Visible = False
            Gruppenr = ds2.Tables("Ugeplanadmin").Rows(0).Item("Gruppenr").ToString
            Kl.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("kl").ToString

            ' Kl and its label are shown when the field holds text; nothing here hides them when
            ' it is blank.
            If Kl.Text.Trim <> "" Then
                Kl.Visible = True
                Label5.Visible = True
            End If
            Nr = ds2.Tables("Ugeplanadmin").Rows(0).Item("Nr").ToString

            Dim Informations As String = ds2.Tables("Ugeplanadmin").Rows(0).Item("ToInformation").ToString
            For i3 = 0 To infoListBox.Items.Count - 1
                infoListBox.SelectedIndex = i3
                ' Unlike the other lists, this one matches the item's displayed text
                ' (SelectedItem), with "," as the separator.
                If InStr("," & Informations & ",", "," & infoListBox.SelectedItem & ",") > 0 Then
                    infoListBox.SetItemChecked(i3, True)
                Else
                    infoListBox.SetItemChecked(i3, False)
                End If
            Next
            ' An expired record was skipped by the first pass, so it is appended to Printdgv1 with
            ' Id "-1", its name, and a Gnr one above the last row's. Example: a last Gnr of 7
            ' gives 8. Its name cell is then selected.
            If DatoHelper.datetodato(ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_Slut").ToString, "") < DateTime.Now Then
                Dim iii As Integer = 0
                If Printdgv1.Rows.Count > 0 Then iii = CInt(Printdgv1.Rows(Printdgv1.Rows.Count - 1).Cells("Gnr").Value) + 1
                Printdgv1.Rows.Add("-1", Navn.Text, iii)
                Printdgv1.Rows(Printdgv1.Rows.Count - 1).Cells(1).Selected = True
                ' Keeps AntalRows equal to Printdgv1's row count for the selection loop further
                ' down.
                AntalRows += 1
            End If

            Ejfjern.Checked = False
            Ej0.Checked = False
            Ej1.Checked = False
            Ej2.Checked = False
            Ej3.Checked = False
            Ej4.Checked = False
            Ej5.Checked = False
            Ej6.Checked = False

            ' Any "1" in EjFjern ticks the master checkbox. Each day flag is then taken from
            ' Plan_funk.EjFjernDay for positions 0 to 6.
            If InStr(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, "1") > 0 Then

                Ejfjern.Checked = True
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 0) = "1" Then
                    Ej0.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 1) = "1" Then
                    Ej1.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 2) = "1" Then
                    Ej2.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 3) = "1" Then
                    Ej3.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 4) = "1" Then
                    Ej4.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 5) = "1" Then
                    Ej5.Checked = True
                End If
                If Plan_funk.EjFjernDay(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, 6) = "1" Then
                    Ej6.Checked = True
                End If
            End If


            ' The per-day panel is shown only when EjFjern holds both a "1" and a "0". A value
            ' made only of "1"s leaves Ejfjern ticked but the panel hidden.
            If InStr(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, "1") > 0 AndAlso InStr(ds2.Tables("Ugeplanadmin").Rows(0).Item("EjFjern").ToString, "0") > 0 Then
                EjFjernPanel.Visible = True
            Else
                EjFjernPanel.Visible = False
            End If

            ShowAsGroup.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("ShowAsGroup").ToString = "True" Then
                ShowAsGroup.Checked = True
            End If

            FordelLigeligt.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("DoNotCountNumbersOfKompetencesInStat").ToString = "True" Then
                FordelLigeligt.Checked = True
            End If

            FordelLigeligtDage.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("FordelLigeligtDage").ToString = "True" Then
                FordelLigeligtDage.Checked = True
            End If


            If ds2.Tables("Ugeplanadmin").Rows(0).Item("HideFunction").ToString = "True" Then
                HideFunction.Checked = True
            Else
                HideFunction.Checked = False
            End If
            ProdNummer.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("ProductNumber").ToString

            ' Checked only when BeregnBemanding is "1".
            Aktuelbemanding.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("BeregnBemanding").ToString = "1" Then
                Aktuelbemanding.Checked = True
            End If
            Aktuelbemanding.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("BeregnBemanding").ToString = "1" Then
                Aktuelbemanding.Checked = True
            End If
            Print.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Print").ToString = "1" Then
                Print.Checked = True
            End If
            DoNotAutoFordel.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("DoNotAutoFordel").ToString = "True" Then
                DoNotAutoFordel.Checked = True
            End If
            Bold.Checked = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Bold").ToString = "True" Then
                Bold.Checked = True
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("PressentAtNameplan").ToString = "True" Then
                MedPaaNavneOversigt.Checked = True
            Else
                MedPaaNavneOversigt.Checked = False
            End If

            ' This option defaults to checked: only the exact text "False" unchecks it, so a null
            ' column leaves it ticked.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("MedPaaDagoversigten").ToString = "False" Then
                MedPaaDagoversigten.Checked = False
            Else
                MedPaaDagoversigten.Checked = True
            End If

            Tlf.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Tlf").ToString

            ' Empty start or end columns are then replaced by fixed far-off fallback dates on the
            ' pickers.
            datefra.Value = DatoHelper.datetodato(ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_Start").ToString, "")
            datetil.Value = DatoHelper.datetodato(ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_Slut").ToString, "")

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_Start").ToString = "" Then datefra.Value = "01-01-2000"
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_Slut").ToString = "" Then datetil.Value = "01-01-3000"

            Dim Bemanding1 As String = ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding1").ToString
            Dim Bemanding2 As String = ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding2").ToString
            Kodebox.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Tilhorende_koder").ToString

            ' "Ja" selects the one-week layout; any other value, including empty, selects two
            ' weeks.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("EnsUger").ToString = "Ja" Then
                EnUge.Checked = True
            Else
                ToUger.Checked = True
            End If

            ' Bemanding1 holds seven counts, each preceded by "-", with a trailing "-". Each step
            ' reads the number after the leading "-" and drops it, leaving the next "-" at the
            ' front. For "-12-3-", pos is 4, Substring(1, 2) gives "12", and the remainder is
            ' "-3-". A missing separator makes pos 0 and the Substring call throws.
            Dim pos As Integer = InStr(2, Bemanding1, "-")

            dag1.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag2.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag3.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag4.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag5.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag6.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            pos = InStr(2, Bemanding1, "-")
            dag7.Value = Bemanding1.Substring(1, pos - 2)
            Bemanding1 = Bemanding1.Substring(pos - 1, (Bemanding1.Length - pos + 1))

            ' The same seven-step parse for the second week from Bemanding2.
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag1.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag2.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag3.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag4.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag5.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag6.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))
            pos = InStr(2, Bemanding2, "-")
            Uge2Dag7.Value = Bemanding2.Substring(1, pos - 2)
            Bemanding2 = Bemanding2.Substring(pos - 1, (Bemanding2.Length - pos + 1))

            ' The separate maximum fields apply when either week's max string is set and differs
            ' from its base string.
            If (ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding1").ToString <> ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding1max").ToString AndAlso ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding1max").ToString <> "") OrElse (ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding2").ToString <> ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding2max").ToString AndAlso ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding2max").ToString <> "") Then
                DifAntal.Checked = True
                ' Trimming the outer "-" before splitting avoids empty first and last parts, so
                ' "-2-3-1-0-0-1-1-" yields seven values. Fewer than seven parts throws.
                Dim uge1Max As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding1max").ToString.Trim(CChar("-")).Split(CChar("-"))

                dag1Max.Value = uge1Max(0)
                dag2Max.Value = uge1Max(1)
                dag3Max.Value = uge1Max(2)
                dag4Max.Value = uge1Max(3)
                dag5Max.Value = uge1Max(4)
                dag6Max.Value = uge1Max(5)
                dag7Max.Value = uge1Max(6)


                ' The second week's maxima are parsed the same way and also need seven parts.
                Dim uge2Max As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("Bemanding2max").ToString.Trim(CChar("-")).Split(CChar("-"))
                Uge2Dag1max.Value = uge2Max(0)
                Uge2Dag2max.Value = uge2Max(1)
                Uge2Dag3Max.Value = uge2Max(2)
                Uge2Dag4Max.Value = uge2Max(3)
                Uge2Dag5Max.Value = uge2Max(4)
                Uge2Dag6Max.Value = uge2Max(5)
                Uge2Dag7Max.Value = uge2Max(6)

            Else
                DifAntal.Checked = False
            End If

            ' Index 0 is the fallback; a stored InsertTime then selects its matching value.
            InsertTimeBox.SelectedIndex = 0
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("InsertTime").ToString <> "" Then InsertTimeBox.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("InsertTime").ToString

            ' A stored "True" or "False" is converted to Boolean implicitly; an empty column
            ' defaults to checked.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("SpcKomEnsUger").ToString <> "" Then
                SpcKomEnsUger.Checked = ds2.Tables("Ugeplanadmin").Rows(0).Item("SpcKomEnsUger").ToString
            Else
                SpcKomEnsUger.Checked = True
            End If

            Dim items As New ArrayList

            ' Walks the group list backwards so that RemoveAt does not shift indexes not yet
            ' visited. ShortName and FullName are accessed late-bound on each item.
            items = Plan_funk.Get_grupper_as_ArrayList("efter kompetenceskema", Plan_new.AlleNavnPaaPlan, False, plannr, Plan_new.Ugedato, Plan_new.Ugedato2)
            For i = items.Count - 1 To 0 Step -1
                Dim tmp As String = items(i).ShortName
                ' An empty ShortName becomes "True", so the item can later be matched by the
                ' "True" default of KompFunkPlusExstra.
                If tmp = "" Then items(i).ShortName = "True"
                ' A short name containing "-" is turned into "G" plus the text before its first
                ' inner "-", and its full name is prefixed "Gruppe: ". Example: "-4-7-" trims to
                ' "4-7" and gives "G4". A value like "-4-" trims to "4" with no inner "-", so
                ' Substring(0, -1) throws.
                If InStr(tmp, "-") > 0 Then
                    tmp = tmp.Trim(CChar("-"))
                    items(i).ShortName = "G" & tmp.Substring(0, tmp.IndexOf("-"))
                    items(i).FullName = "Gruppe: " & items(i).FullName
                End If
                ' Items whose (trimmed) short name starts with "0," and is longer than two
                ' characters are dropped from the list.
                If tmp.Length > 2 Then
                    If tmp.Substring(0, 2) = "0," Then items.RemoveAt(i)
                End If
            Next

            ComboBoxGrupper.DataSource = items
            ComboBoxGrupper.DisplayMember = "FullName"
            ComboBoxGrupper.ValueMember = "ShortName"
            ' Index 0 needs at least one group item left, or this throws.
            ComboBoxGrupper.SelectedIndex = 0

            ' The default is written to the in-memory row only. "True" then selects the group item
            ' whose short name was empty.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("KompFunkPlusExstra").ToString = "" Then
                ds2.Tables("Ugeplanadmin").Rows(0).Item("KompFunkPlusExstra") = "True"
            End If

            ' Any value other than "False" selects RadioButton1 and the group whose ShortName
            ' equals the stored value.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("KompFunkPlusExstra").ToString <> "False" Then
                RadioButton1.Checked = True
                ComboBoxGrupper.Enabled = True
                ComboBoxGrupper.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("KompFunkPlusExstra").ToString
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("KompFunkPlusExstra") = "False" Then
                RadioButton2.Checked = True
                ComboBoxGrupper.Enabled = False
            End If

            ' Same Boolean default rule as SpcKomEnsUger: empty means checked.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("SpcKomEnsAlleDage").ToString <> "" Then
                SpcKomEnsAlleDage.Checked = ds2.Tables("Ugeplanadmin").Rows(0).Item("SpcKomEnsAlleDage").ToString
            Else
                SpcKomEnsAlleDage.Checked = True
            End If

            ' All fourteen combos are cleared first, so a record without SpecialKompetencer shows
            ' none.
            ComboFL0.SelectedValue = ""
            ComboFL1.SelectedValue = ""
            ComboFL2.SelectedValue = ""
            ComboFL3.SelectedValue = ""
            ComboFL4.SelectedValue = ""
            ComboFL5.SelectedValue = ""
            ComboFL6.SelectedValue = ""
            ComboFU0.SelectedValue = ""
            ComboFU1.SelectedValue = ""
            ComboFU2.SelectedValue = ""
            ComboFU3.SelectedValue = ""
            ComboFU4.SelectedValue = ""
            ComboFU5.SelectedValue = ""
            ComboFU6.SelectedValue = ""

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("SpecialKompetencer").ToString <> "" Then
                ' The value is split on "-" after trimming the outer separators. Each part keeps
                ' only the text after its first "|": "x|5" becomes "5".
                Dim kompetenceNr As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("SpecialKompetencer").ToString.Trim(CChar("-")).Split(CChar("-"))
                For pj = 0 To kompetenceNr.Length - 1
                    Dim tmp = kompetenceNr(pj).IndexOf("|")
                    If tmp >= 0 Then
                        kompetenceNr(pj) = kompetenceNr(pj).Substring(tmp + 1, kompetenceNr(pj).Length - tmp - 1)
                    End If
                    If IsNothing(kompetenceNr(pj)) Then kompetenceNr(pj) = ""
                Next

                ' Each of the first fourteen parts is blanked unless it equals the Nr of an item
                ' in ComboFL0; only that combo's items are checked. Fewer than fourteen parts
                ' throws IndexOutOfRange.
                Nextmodetid = 0
                Do
                    Dim found As Boolean = False
                    For Each comboItem In ComboFL0.Items
                        If comboItem("Nr").ToString = kompetenceNr(Nextmodetid) Then
                            found = True
                        End If
                    Next
                    If found = False Then kompetenceNr(Nextmodetid) = ""

                    Nextmodetid += 1
                Loop Until Nextmodetid > 13

                ' Parts 0 to 6 go to ComboFL0–ComboFL6 and parts 7 to 13 go to ComboFU0–ComboFU6.
                ComboFL0.SelectedValue = kompetenceNr(0)
                ComboFL1.SelectedValue = kompetenceNr(1)
                ComboFL2.SelectedValue = kompetenceNr(2)
                ComboFL3.SelectedValue = kompetenceNr(3)
                ComboFL4.SelectedValue = kompetenceNr(4)
                ComboFL5.SelectedValue = kompetenceNr(5)
                ComboFL6.SelectedValue = kompetenceNr(6)

                ComboFU0.SelectedValue = kompetenceNr(7)
                ComboFU1.SelectedValue = kompetenceNr(8)
                ComboFU2.SelectedValue = kompetenceNr(9)
                ComboFU3.SelectedValue = kompetenceNr(10)
                ComboFU4.SelectedValue = kompetenceNr(11)
                ComboFU5.SelectedValue = kompetenceNr(12)
                ComboFU6.SelectedValue = kompetenceNr(13)
            End If

            Nextmodetid = 0
            Do While Nextmodetid < Foretrukne_listbox.Items.Count
                Foretrukne_listbox.SelectedIndex = Nextmodetid
                ' The stored text is not wrapped here, so it must carry "|" at both ends itself.
                ' "|3|8|" contains "|8|", but a bare "8" would not match.
                If InStr(ds2.Tables("Ugeplanadmin").Rows(0).Item("Foretrukne").ToString, "|" & Foretrukne_listbox.SelectedValue & "|") > 0 Then
                    Foretrukne_listbox.SetItemChecked(Nextmodetid, True)
                Else
                    Foretrukne_listbox.SetItemChecked(Nextmodetid, False)
                End If
                Nextmodetid += 1
            Loop

            ' Split into fourteen descriptions: 0 to 6 go to l1–l7 and 7 to 13 go to u1–u7. Any
            ' other count leaves the labels as they are.
            Dim Foo1 As String() = ds2.Tables("Ugeplanadmin").Rows(0).Item("Ugedag_Beskrivelse").ToString.Split(Chr(255))
            If Foo1.Count = 14 Then
                l1.Text = Foo1(0)
                l2.Text = Foo1(1)
                l3.Text = Foo1(2)
                l4.Text = Foo1(3)
                l5.Text = Foo1(4)
                l6.Text = Foo1(5)
                l7.Text = Foo1(6)
                u1.Text = Foo1(7)
                u2.Text = Foo1(8)
                u3.Text = Foo1(9)
                u4.Text = Foo1(10)
                u5.Text = Foo1(11)
                u6.Text = Foo1(12)
                u7.Text = Foo1(13)
            End If

            ' Compares the label texts as they stand. Seven equal pairs select "same for all
            ' weeks"; any difference selects the per-week option.
            If u1.Text = l1.Text And u2.Text = l2.Text And u3.Text = l3.Text And u4.Text = l4.Text And u5.Text = l5.Text And u6.Text = l6.Text And u7.Text = l7.Text Then
                Beskrivelse_ens_alle_uger.Checked = True
            Else
                Beskrivelse_forskel_paa_uger.Checked = True
            End If

            Funktionsbeskrivelse.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Beskrivelse").ToString
            Beskrivelse_link.Text = ds2.Tables("Ugeplanadmin").Rows(0).Item("Beskrivelse_link").ToString

            ' Defaults to 1. A numeric stored value replaces it, and a value outside the control's
            ' range throws inside the Try, so 1 remains.
            AntalDageITræk.Value = 1

            Try
                If IsNumeric(ds2.Tables("Ugeplanadmin").Rows(0).Item("Antal_gange_Fordeling".ToString)) Then
                    AntalDageITræk.Value = CInt(ds2.Tables("Ugeplanadmin").Rows(0).Item("Antal_gange_Fordeling").ToString)
                End If
            Catch ex As Exception
            End Try
            ' Same default and override rule as AntalDageITræk.
            LookBackDays.Value = 1
            Try
                If IsNumeric(ds2.Tables("Ugeplanadmin").Rows(0).Item("LookBackDays".ToString)) Then
                    LookBackDays.Value = CInt(ds2.Tables("Ugeplanadmin").Rows(0).Item("LookBackDays".ToString).ToString)
                End If
            Catch ex As Exception
            End Try


            If ds2.Tables("Ugeplanadmin").Rows(0).Item("ForceAllDayInARow").ToString = "True" Then
                SkalIndsaette.Checked = True
            Else
                SkalIndsaette.Checked = False
            End If

            InsertTimeBox.SelectedIndex = 0
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("InsertTime").ToString <> "" Then InsertTimeBox.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("InsertTime").ToString

            ' Index 0 is the fallback; a stored AutoInsertDates selects its value.
            ComboBoxDates.SelectedIndex = 0
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("AutoInsertDates").ToString <> "" Then ComboBoxDates.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("AutoInsertDates").ToString

            ' A null rule falls back to value 0.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_regel") IsNot DBNull.Value Then
                Funktions_regler.SelectedValue = ds2.Tables("Ugeplanadmin").Rows(0).Item("Funktions_regel")
            Else
                Funktions_regler.SelectedValue = 0
            End If

            Dim ugedag As String = ds2.Tables("Ugeplanadmin").Rows(0).Item("Start_interval").ToString
            ' Plan_Funk_Funk.interval returns text with at least four "|"-separated numbers. Each
            ' is divided by 100 and truncated with Int: "1545" gives 15.45 and then 15.
            Dim intervalDele As String() = Plan_Funk_Funk.interval(ugedag, ds2.Tables("Ugeplanadmin").Rows(0).Item("Slut_interval").ToString).ToString.Split(CChar("|"))

            StartFra1.Value = Int(intervalDele(0) / 100)
            StartTil1.Value = Int(intervalDele(1) / 100)
            SlutFra1.Value = Int(intervalDele(2) / 100)
            SlutTil1.Value = Int(intervalDele(3) / 100)

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Alle_rette").ToString = "True" Then
                Kan_rettes_af_alle_checkbox.Checked = True
            Else
                Kan_rettes_af_alle_checkbox.Checked = False
            End If

            ' Must run after Kan_rettes_af_alle_checkbox is set. The comment option is shown and
            ' checked only when its column is "True" and editing by all is on; otherwise it is
            ' hidden and cleared.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("ShowCommentFieldNews").ToString = "True" AndAlso Kan_rettes_af_alle_checkbox.Checked = True Then
                ShowCommentFieldNews.Checked = True
                ShowCommentFieldNews.Visible = True
            Else
                ShowCommentFieldNews.Checked = False
                ShowCommentFieldNews.Visible = False
            End If

            If ds2.Tables("Ugeplanadmin").Rows(0).Item("KunPlanlagger").ToString = "True" Then
                KunPlanlagger.Checked = True
            Else
                KunPlanlagger.Checked = False
            End If

            ' Kodebox is editable only when Indsat_Ved_Indlasning is "1"; otherwise it is disabled
            ' and mtt unchecked.
            mtt.Checked = False
            Kodebox.Enabled = False
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Indsat_Ved_Indlasning").ToString = "1" Then
                mtt.Checked = True
                Kodebox.Enabled = True
            End If

            ' Empty colour columns default to "white" in the in-memory row, so
            ' ColorTranslator.FromHtml gets a colour name and the swatches show white.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("MinFarve").ToString = "" Then ds2.Tables("Ugeplanadmin").Rows(0).Item("MinFarve") = "white"
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("MaxFarve").ToString = "" Then ds2.Tables("Ugeplanadmin").Rows(0).Item("MaxFarve") = "white"
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Adskild").ToString = "" Then ds2.Tables("Ugeplanadmin").Rows(0).Item("Adskild") = "white"
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Color_1_md").ToString = "" Then ds2.Tables("Ugeplanadmin").Rows(0).Item("Color_1_md") = "white"

            MF.BackColor = ColorTranslator.FromHtml(ds2.Tables("Ugeplanadmin").Rows(0).Item("MinFarve").ToString)
            MaxFarve.BackColor = ColorTranslator.FromHtml(ds2.Tables("Ugeplanadmin").Rows(0).Item("MaxFarve").ToString)
            B.BackColor = ColorTranslator.FromHtml(ds2.Tables("Ugeplanadmin").Rows(0).Item("Adskild").ToString)
            C.BackColor = ColorTranslator.FromHtml(ds2.Tables("Ugeplanadmin").Rows(0).Item("Color_1_md").ToString)

            ' An empty background colour shows WhiteSmoke instead of going through FromHtml.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("Farve_baggrund_funktion").ToString = "" Then
                Farve_baggrund_funktion.BackColor = Color.WhiteSmoke
            Else
                Farve_baggrund_funktion.BackColor = ColorTranslator.FromHtml(ds2.Tables("Ugeplanadmin").Rows(0).Item("Farve_baggrund_funktion").ToString)
            End If

            ' A stored start offset enables the statistics panel and loads both offsets. When it
            ' is empty, CheckBox2, StatPanel and the offsets are not touched here.
            If ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnFraAntalDageInden").ToString <> "" AndAlso ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnFraAntalDageInden").ToString <> "" Then
                CheckBox2.Checked = False
                StatPanel.Enabled = True
                If ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnFraAntalDageInden").ToString <> "" Then StatRegnAntalFoer.Value = CInt(ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnFraAntalDageInden").ToString)
                If ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnTilAntalDageEfter").ToString <> "" Then StatRegnAntalEfter.Value = CInt(ds2.Tables("Ugeplanadmin").Rows(0).Item("rum_StatRegnTilAntalDageEfter").ToString)
            End If

            ' After this the record row is gone, so every read of ds2 has to come before this
            ' line.
            ds2.Clear()
            ' Selects the Navn cell of the row whose Id1 equals Nr. A match beyond the fifth row
            ' scrolls the grid so it sits five rows down: a match at index 12 makes row 7 the
            ' first displayed.
            Dim sidsteRaekke1 = AntalRows - 1
            Nextmodetid = 0
            Do While Nextmodetid <= sidsteRaekke1
                If Printdgv1.Rows(Nextmodetid).Cells("Id1").Value = Nr Then
                    Printdgv1.Rows(Nextmodetid).Cells("Navn").Selected = True
                    If Nextmodetid > 5 Then Printdgv1.FirstDisplayedScrollingRowIndex = Nextmodetid - 5
                End If
                Nextmodetid += 1
            Loop
            ' The same selection for Printdgv2. Here the bound is the grid's own row count, and
            ' any error is swallowed.
            Try
                Dim sidsteRaekke2 = Printdgv2.Rows.Count - 1
                Nextmodetid = 0
                Do While Nextmodetid <= sidsteRaekke2
                    If Printdgv2.Rows(Nextmodetid).Cells("Id1").Value = Nr Then
                        Printdgv2.Rows(Nextmodetid).Cells("Navn").Selected = True
                        If Nextmodetid > 5 Then Printdgv2.FirstDisplayedScrollingRowIndex = Nextmodetid - 5
                    End If
                    Nextmodetid += 1
                Loop
            Catch ex As Exception
            End Try

            UdgaaetFunktioner.Enabled = False
            DataGridView1.Enabled = False
            ' TabControl1Enable is called with True once the record's values are in place.
            TabControl1Enable(True)

            Nextmodetid = 0
            ' The connection is closed here. The following Fill opens a closed connection itself
            ' and closes it again afterwards.
            conn.Close()

            '+++Læes iKke lægere direkte i Funktions_regler... men via Ugeplan_FunktionAutofordeling++++++

            Dim dsfuk As New DataSet
            ' The autofordel rules for this record's Nr, read in Rakkefolge order.
            Dim sqltekst1 As String = "SELECT * FROM Ugeplan_FunktionAutofordeling where Aplan = @Aplan and Lnogle = @Lnogle and  FunktionNr = @FunktionNr order by Rakkefolge"
            Dim daFuk As SqlDataAdapter = New SqlDataAdapter(sqltekst1, conn)
            daFuk.SelectCommand.Parameters.AddWithValue("@Aplan", plannr)
            daFuk.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            daFuk.SelectCommand.Parameters.AddWithValue("@FunktionNr", Nr)
            daFuk.Fill(dsfuk, "PlanadminFunktion")

            AutofordelRegelDGV.Rows.Clear()
            For nr1 = 0 To dsfuk.Tables("PlanadminFunktion").Rows.Count - 1
                ' Each row shows RegelType, Regel, Antal and Dage, then Nr2DayinWeek's text for
                ' Dage and the minus image. The image is loaded from the Resources folder under
                ' the startup path, and a missing file throws here.
                AutofordelRegelDGV.Rows.Add(dsfuk.Tables("PlanadminFunktion").Rows(nr1).Item("RegelType"), dsfuk.Tables("PlanadminFunktion").Rows(nr1).Item("Regel"), dsfuk.Tables("PlanadminFunktion").Rows(nr1).Item("Antal"), dsfuk.Tables("PlanadminFunktion").Rows(nr1).Item("Dage"), Nr2DayinWeek(dsfuk.Tables("PlanadminFunktion").Rows(nr1).Item("Dage")), Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))

                AutofordelRegelDGV.AutoResizeRow(nr1)

            Next

            ' Tjek_error runs while Loading_Page is still True; the flag is cleared right after
            ' it.
            Tjek_error()
            Loading_Page = False

            SeeIfFunktionHide()

            ' Called directly once loading is finished. When per-day times are in use, Tid1 and
            ' Tid2 are locked and Tid1 gets a tooltip; otherwise both stay editable.
            dgvCombo_TextChanged()
            If Dif_modetider.Checked = True Then

                Tid1.Enabled = False
                Tid2.Enabled = False
                ToolTip1.SetToolTip(Tid1, "hh")
            Else

                Tid1.Enabled = True
                Tid2.Enabled = True
            End If

            End Using
        End If
    End Sub


End Class
