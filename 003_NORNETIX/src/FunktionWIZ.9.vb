' Saves the function set up in the wizard form as a row of Ugeplanadmin for the current plan and
' Lokalnogle. On either save click, it validates with Tjek, then takes one of two paths. If
' AdminId1 is above zero, it edits the loaded row and copies its name, numbers and phone to rows
' in plans 1 to 30 that import it. Otherwise it builds a new row with the next free Nr and adds a
' matching rN column to Ugeplan. Both paths rewrite group numbers from Printdgv1 and Printdgv2,
' then reload DataGridView1 and reselect the saved function.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Runtime.InteropServices
Imports EasyByte
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Cryptography
Partial Public Class FunktionWIZ
    Inherits Form
#Region "FunktionWIZ"
    ''' <summary>
    ''' Handles both save buttons, Gem1 and gem. The class fields plannr, Lokalnogle, AdminId1 and
    ''' AntalRows decide which rows are read and written. Almost every control on the form is read
    ''' into one Ugeplanadmin row here. A field added to the form must be written in both the edit
    ''' branch and the new-row branch below, because they are separate copies of the mapping.
    ''' </summary>
    Private Sub gem_Click() Handles Gem1.Click, gem.Click
        Dim tjek_var
        ' Tjek returns a message text. An empty string means the form is valid; any other text is
        ' shown to the user and nothing is saved.
        tjek_var = Tjek()
        If tjek_var <> "" Then
            MsgBox(tjek_var)
        Else
            ' The wait cursor is reset in the Finally block, and again after the grid is
            ' refreshed.
            Me.Cursor = Cursors.WaitCursor
            Dim conn As New SqlConnection
            ' The connection string is taken from the first entry of DatoHelper.conn. The same
            ' open connection serves every adapter and command below until Finally closes it.
            conn.ConnectionString = DatoHelper.conn(0)
            conn.Open()
            Dim objds As New DataSet
            Dim da As SqlDataAdapter
            Dim sql As String
            Dim i As Integer = 0
            Dim funktionsid As Integer = 0
            ' The Try has no Catch, so an exception skips the rest of the save and leaves the
            ' method after Finally. The UI reset after End Try then does not run.
            Try
            ' Writes a log entry with the admin id and the two function dates, both converted
            ' through datoToDate, together with the function name.
            FullLog("FunktionWiz", "Id1:" & AdminId1 & "/FromDate:" & datoToDate(datefra.Value.ToShortDateString) & "/ToDate" & datoToDate(datetil.Value.ToShortDateString), Navn.Text, "")
            ' Loads the row being edited. In the new-row branch AdminId1 is zero or less, so the
            ' same fill mainly supplies the table schema that NewRow needs further down.
            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' and adminId1 = " & AdminId1
            da = New SqlDataAdapter(sql, conn)
            da.Fill(objds, "Admin")
            ' The command builder creates the UPDATE and INSERT commands that da.Update uses. A
            ' builder is created again each time da is replaced below.
            Dim objCB As New SqlCommandBuilder(da)
            Dim x As Integer
            ' A positive AdminId1 means an existing function is edited, and Rows(0) is taken to be
            ' its row. Otherwise a new function row is created in the Else branch.
            If AdminId1 > 0 Then
                objds.Tables("Admin").Rows(0).Item("kl") = (Kl.Text)
                objds.Tables("Admin").Rows(0).Item("Hent_Fra_Anden_Plan") = ImportFunktion.Checked
                If ImportFunktion.Checked = True Then
                    ' InStr returns 0 when no ";" is present, and then the selected plan value is
                    ' stored in Hent. A value that contains ";" stores -1 instead.
                    If InStr(ComboBoxVælgPlan.SelectedValue, ";") = 0 Then objds.Tables("Admin").Rows(0).Item("Hent") = ComboBoxVælgPlan.SelectedValue Else objds.Tables("Admin").Rows(0).Item("Hent") = -1
                    ' Hentnavn is the shown plan text and function text joined with " | ". For
                    ' example, plan "A" and function "B" give "A | B".
                    objds.Tables("Admin").Rows(0).Item("Hentnavn") = ComboBoxVælgPlan.Text & " | " & ComboBoxVælgFunktion.Text
                    ' Hent1 is written only when a function is selected, so an empty selection
                    ' keeps the earlier stored value.
                    If Not ComboBoxVælgFunktion.SelectedValue Is Nothing Then objds.Tables("Admin").Rows(0).Item("Hent1") = ComboBoxVælgFunktion.SelectedValue
                    ' Import_vikar holds "4" when ImporterVikar is checked and an empty string
                    ' otherwise.
                    If ImporterVikar.Checked = True Then objds.Tables("Admin").Rows(0).Item("Import_vikar") = "4" Else objds.Tables("Admin").Rows(0).Item("Import_vikar") = ""

                    ' AutoImportPerson and ConvertImportCode are saved as the strings "True" or
                    ' "False". Each one is "True" only when ImporterVikar is also checked.
                    If ImporterVikar.Checked = True AndAlso OpretAutoTimeloennet.Checked = True Then objds.Tables("Admin").Rows(0).Item("AutoImportPerson") = "True" Else objds.Tables("Admin").Rows(0).Item("AutoImportPerson") = "False"
                    If ImporterVikar.Checked = True AndAlso ConvertImportCode.Checked = True Then objds.Tables("Admin").Rows(0).Item("ConvertImportCode") = "True" Else objds.Tables("Admin").Rows(0).Item("ConvertImportCode") = "False"
                    objds.Tables("Admin").Rows(0).Item("Import_min_antal") = Import_min_antal.Text
                    ' Imported functions are marked in the grids by a "* " prefix on the name.
                    ' Printdgv2 may have no current row, so it is checked before use.
                    DataGridView1.CurrentRow.Cells("Navn").Value = "* " & Navn.Text
                    Printdgv1.CurrentRow.Cells("Navn").Value = "* " & Navn.Text
                    If Printdgv2.CurrentRow IsNot Nothing Then
                        Printdgv2.CurrentRow.Cells("Navn").Value = "* " & Navn.Text
                    End If
                Else
                    ' When the function does not import, the plain name is written back to the
                    ' grid cells. This removes any earlier "* " prefix.
                    DataGridView1.CurrentRow.Cells("Navn").Value = Navn.Text
                    Printdgv1.CurrentRow.Cells("Navn").Value = Navn.Text
                    If Printdgv2.CurrentRow IsNot Nothing Then
                        Printdgv2.CurrentRow.Cells("Navn").Value = Navn.Text
                    End If
                End If
                ' Turning import off clears every import field, so no link to another plan is
                ' kept.
                If ImportFunktion.Checked = False Then
                    objds.Tables("Admin").Rows(0).Item("Hent") = DBNull.Value
                    objds.Tables("Admin").Rows(0).Item("Hentnavn") = ""
                    objds.Tables("Admin").Rows(0).Item("Hent1") = DBNull.Value
                    objds.Tables("Admin").Rows(0).Item("Import_vikar") = ""
                    objds.Tables("Admin").Rows(0).Item("Import_min_antal") = ""
                End If
                ' Builds EjFjern from seven flags Ej0 to Ej6, joined by "-" with no trailing dash.
                ' For example, with only Ej0 and Ej3 checked the result is "1-0-0-1-0-0-0".
                Dim s As String = ""
                If Ej0.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej1.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej2.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej3.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej4.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej5.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej6.Checked = True Then s = s + "1" Else s = s + "0"

                objds.Tables("Admin").Rows(0).Item("EjFjern") = s
                ' The FordelLigeligt checkbox is stored in the
                ' DoNotCountNumbersOfKompetencesInStat column. Readers of that column must use
                ' this mapping.
                objds.Tables("Admin").Rows(0).Item("DoNotCountNumbersOfKompetencesInStat") = FordelLigeligt.Checked
                objds.Tables("Admin").Rows(0).Item("FordelLigeligtDage") = FordelLigeligtDage.Checked
                objds.Tables("Admin").Rows(0).Item("ShowAsGroup") = ShowAsGroup.Checked


                Dim SoWork As Integer = 0
                ' Print is stored as the integer 1 or 0, not as a Boolean.
                If Print.Checked = True Then SoWork = 1
                objds.Tables("Admin").Rows(0).Item("Print") = SoWork

                objds.Tables("Admin").Rows(0).Item("DoNotAutoFordel") = DoNotAutoFordel.Checked
                objds.Tables("Admin").Rows(0).Item("Bold") = Bold.Checked
                objds.Tables("Admin").Rows(0).Item("HideFunction") = HideFunction.Checked
                objds.Tables("Admin").Rows(0).Item("ProductNumber") = ProdNummer.Text

                ' The MedPaaNavneOversigt checkbox is written to the column spelled
                ' PressentAtNameplan.
                objds.Tables("Admin").Rows(0).Item("PressentAtNameplan") = MedPaaNavneOversigt.Checked
                objds.Tables("Admin").Rows(0).Item("MedPaaDagoversigten") = MedPaaDagoversigten.Checked



                objds.Tables("Admin").Rows(0).Item("Tlf") = Tlf.Text
                objds.Tables("Admin").Rows(0).Item("Navn") = Navn.Text
                Try
                    ' Renames matching rows in Vagtersalgtilbyd, where Rum equals this function's
                    ' Nr. Single quotes in the name are doubled for the SQL literal. Any error
                    ' from this update is ignored, so the main save goes on.
                    Connect_db.SQL_command("Update  Vagtersalgtilbyd Set Rumtype = '" & Replace(Navn.Text, "'", "''") & "'  where  Lnogle = '" & Lokalnogle & "' and [Plan] = " & plannr & " and Rum = " & objds.Tables("Admin").Rows(0).Item("Nr"), "", Nothing, True, "")
                Catch ex As Exception

                End Try
                ' Kortnavn is saved as Oversigtnavn. InsertTime and AutoInsertDates take the
                ' SelectedValue of their combo boxes.
                objds.Tables("Admin").Rows(0).Item("Oversigtnavn") = Kortnavn.Text
                objds.Tables("Admin").Rows(0).Item("InsertTime") = InsertTimeBox.SelectedValue
                objds.Tables("Admin").Rows(0).Item("AutoInsertDates") = ComboBoxDates.SelectedValue


                ' BeregnBemanding is stored as 1 or 0 from the Aktuelbemanding checkbox.
                Dim S_aktuelbemanding As Integer = 0
                If Aktuelbemanding.Checked = True Then S_aktuelbemanding = 1
                objds.Tables("Admin").Rows(0).Item("BeregnBemanding") = S_aktuelbemanding
                Dim ToInformation As String = ""
                ' Collects the checked items of infoListBox into a comma list, then trims the last
                ' comma. Items a and c give "a,c". Selecting each item changes the list's
                ' selection, which ends on the last checked item.
                For x = 0 To infoListBox.Items.Count - 1
                    If infoListBox.GetItemCheckState(x) = CheckState.Checked Then
                        infoListBox.SelectedIndex = x
                        ToInformation += infoListBox.SelectedItem & ","
                    End If
                Next
                objds.Tables("Admin").Rows(0).Item("ToInformation") = ToInformation.Trim(","c)
                ' Maps the category text to Fremmode_kategori: Alm. tj. 0, Møder 1, Fravær 2, Syg
                ' 3, Timelønnet 4, Ingen -1, Tidsløs -2, Kompetencestyrende -3. A text matching
                ' none of these leaves the stored value as it was.
                If dgvCombo.Text = "Alm. tj." Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = 0
                If dgvCombo.Text = "Møder" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = 1
                If dgvCombo.Text = "Syg" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = 3
                If dgvCombo.Text = "Fravær" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = 2
                If dgvCombo.Text = "Timelønnet" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = 4
                If dgvCombo.Text = "Ingen" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = -1
                If dgvCombo.Text = "Tidsløs" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = -2
                If dgvCombo.Text = "Kompetencestyrende" Then objds.Tables("Admin").Rows(0).Item("Fremmode_kategori") = -3
                Dim S_indsaet_stilling As Integer = 0
                ' In the edit branch, Indsat_Ved_Indlasning becomes 1 when mtt is checked or when
                ' the category is 1, 2 or 3. The new-row branch looks only at mtt.
                If mtt.Checked = True OrElse objds.Tables("Admin").Rows(0).Item("Fremmode_kategori").ToString = "1" OrElse objds.Tables("Admin").Rows(0).Item("Fremmode_kategori").ToString = "2" OrElse objds.Tables("Admin").Rows(0).Item("Fremmode_kategori").ToString = "3" Then S_indsaet_stilling = 1
                objds.Tables("Admin").Rows(0).Item("Indsat_Ved_Indlasning") = S_indsaet_stilling


                ' Start and end dates are saved as the short date string passed through
                ' datoToDate.
                objds.Tables("Admin").Rows(0).Item("Funktions_Start") = datoToDate(datefra.Value.ToShortDateString)
                objds.Tables("Admin").Rows(0).Item("Funktions_Slut") = datoToDate(datetil.Value.ToShortDateString)
                Dim startmin As String = Tid1.Text
                ' Start and Slut times are kept only for the "Alm. tj." category, with the colon
                ' removed, so "07:30" becomes "0730". Other categories store empty strings.
                If (dgvCombo.Text = "Alm. tj.") Then
                    objds.Tables("Admin").Rows(0).Item("Start") = startmin.Replace(":", "")
                Else
                    objds.Tables("Admin").Rows(0).Item("Start") = ""
                End If

                Dim slutmin As String = Tid2.Text
                If (dgvCombo.Text = "Alm. tj.") Then
                    objds.Tables("Admin").Rows(0).Item("Slut") = slutmin.Replace(":", "")
                Else
                    objds.Tables("Admin").Rows(0).Item("Slut") = ""
                End If
                ' Modetid_avanceret holds per-day times. Each day is written as from Chr(254) to,
                ' and days are separated by Chr(255). The first seven entries come from the
                ' week-one fields, Monday to Sunday. For any category other than "Alm. tj." the
                ' value stays empty.
                Dim s_modetid_avanceret As String = ""
                If (dgvCombo.Text = "Alm. tj.") Then
                    If Dif_modetider.Checked = True Then
                        s_modetid_avanceret = man_fra_1.Text & Chr(254) & man_til_1.Text & Chr(255) &
                                               tir_fra_1.Text & Chr(254) & tir_til_1.Text & Chr(255) &
                                               ons_fra_1.Text & Chr(254) & ons_til_1.Text & Chr(255) &
                                               tor_fra_1.Text & Chr(254) & tor_til_1.Text & Chr(255) &
                                              fre_fra_1.Text & Chr(254) & fre_til_1.Text & Chr(255) &
                                              lor_fra_1.Text & Chr(254) & lor_til_1.Text & Chr(255) &
                                              son_fra_1.Text & Chr(254) & son_til_1.Text & Chr(255)
                        ' EnUge means both weeks are the same, so the week-one fields are repeated
                        ' as week two. Otherwise week two comes from the *_2 fields.
                        If EnUge.Checked = True Then
                            s_modetid_avanceret = s_modetid_avanceret & man_fra_1.Text & Chr(254) & man_til_1.Text & Chr(255) &
                                               tir_fra_1.Text & Chr(254) & tir_til_1.Text & Chr(255) &
                                               ons_fra_1.Text & Chr(254) & ons_til_1.Text & Chr(255) &
                                               tor_fra_1.Text & Chr(254) & tor_til_1.Text & Chr(255) &
                                               fre_fra_1.Text & Chr(254) & fre_til_1.Text & Chr(255) &
                                               lor_fra_1.Text & Chr(254) & lor_til_1.Text & Chr(255) &
                                               son_fra_1.Text & Chr(254) & son_til_1.Text
                        Else
                            s_modetid_avanceret = s_modetid_avanceret & man_fra_2.Text & Chr(254) & man_til_2.Text & Chr(255) &
                                               tir_fra_2.Text & Chr(254) & tir_til_2.Text & Chr(255) &
                                               ons_fra_2.Text & Chr(254) & ons_til_2.Text & Chr(255) &
                                               tor_fra_2.Text & Chr(254) & tor_til_2.Text & Chr(255) &
                                               fre_fra_2.Text & Chr(254) & fre_til_2.Text & Chr(255) &
                                               lor_fra_2.Text & Chr(254) & lor_til_2.Text & Chr(255) &
                                               son_fra_2.Text & Chr(254) & son_til_2.Text
                        End If
                    Else
                        ' Without per-day times, the single Tid1/Tid2 pair is repeated for every
                        ' slot, keeping the same separators.
                        s_modetid_avanceret = startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin
                    End If
                End If
                ' Colons are removed from all times at once. "08:00" followed by Chr(254) and
                ' "16:00" becomes "0800", Chr(254), "1600".
                s_modetid_avanceret = Replace(s_modetid_avanceret, ":", "")
                objds.Tables("Admin").Rows(0).Item("Modetid_avanceret") = s_modetid_avanceret
                If (dgvCombo.Text = "Alm. tj.") Then
                    ' The interval values are cut to whole numbers by Int and then given "00".
                    ' StartFra1 = 6 and StartTil1 = 8 give "600|800".
                    objds.Tables("Admin").Rows(0).Item("Start_interval") = Int(StartFra1.Value) & "00" & "|" & Int(StartTil1.Value) & "00"
                    objds.Tables("Admin").Rows(0).Item("Slut_interval") = Int(SlutFra1.Value) & "00" & "|" & Int(SlutTil1.Value) & "00"
                Else
                    objds.Tables("Admin").Rows(0).Item("Start_interval") = ""
                    objds.Tables("Admin").Rows(0).Item("Slut_interval") = ""
                End If


                objds.Tables("Admin").Rows(0).Item("Tilhorende_koder") = Kodebox.Text
                ' Each colour control's BackColor is saved as an HTML colour string through
                ' ColorTranslator.ToHtml, for example "#FF0000" or a named colour such as "Red".
                Dim f As String = Drawing.ColorTranslator.ToHtml(MF.BackColor)
                objds.Tables("Admin").Rows(0).Item("MinFarve") = f
                Dim f1 As String = Drawing.ColorTranslator.ToHtml(MaxFarve.BackColor)
                objds.Tables("Admin").Rows(0).Item("MaxFarve") = f1
                Dim f2 As String = Drawing.ColorTranslator.ToHtml(B.BackColor)
                objds.Tables("Admin").Rows(0).Item("Adskild") = f2
                Dim f3 As String = Drawing.ColorTranslator.ToHtml(C.BackColor)
                objds.Tables("Admin").Rows(0).Item("Color_1_md") = f3
                Dim f4 As String = Drawing.ColorTranslator.ToHtml(Farve_baggrund_funktion.BackColor)
                objds.Tables("Admin").Rows(0).Item("Farve_baggrund_funktion") = f4
                ' The function's background colour is also applied at once to the name cell of the
                ' current grid row.
                DataGridView1.CurrentRow.Cells("Navn").Style.BackColor = Farve_baggrund_funktion.BackColor
                ' The days-before and days-after counts are stored only while StatPanel is
                ' enabled. Otherwise both columns get empty strings.
                If StatPanel.Enabled = True Then
                    objds.Tables("Admin").Rows(0).Item("rum_StatRegnFraAntalDageInden") = StatRegnAntalFoer.Value
                    objds.Tables("Admin").Rows(0).Item("rum_StatRegnTilAntalDageEfter") = StatRegnAntalEfter.Value
                Else
                    objds.Tables("Admin").Rows(0).Item("rum_StatRegnFraAntalDageInden") = ""
                    objds.Tables("Admin").Rows(0).Item("rum_StatRegnTilAntalDageEfter") = ""
                End If
                ' Type starts and ends with "|", and each checked value is followed by "|". Values
                ' 3 and 7 give "|3|7|", and nothing checked gives "|". Wrapping every value in
                ' bars lets a value be found by searching for "|3|".
                Dim x1 As Integer = 0
                Dim sType As String = "|"
                While x1 < TypeListBox1.Items.Count
                    If TypeListBox1.GetItemCheckState(x1) = CheckState.Checked Then
                        TypeListBox1.SelectedIndex = x1
                        sType += TypeListBox1.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                objds.Tables("Admin").Rows(0).Item("Type") = sType
                x1 = 0
                ' FunktionList uses the same bar-wrapped format, built from FunktionListBox1.
                Dim FunktionList As String = "|"
                While x1 < FunktionListBox1.Items.Count
                    If FunktionListBox1.GetItemCheckState(x1) = CheckState.Checked Then
                        FunktionListBox1.SelectedIndex = x1
                        FunktionList += FunktionListBox1.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                objds.Tables("Admin").Rows(0).Item("FunktionList") = FunktionList
                x1 = 0
                ' sType is reused here to build Foretrukne in the same bar format.
                sType = "|"
                While x1 < Foretrukne_listbox.Items.Count
                    If Foretrukne_listbox.GetItemCheckState(x1) = CheckState.Checked Then
                        Foretrukne_listbox.SelectedIndex = x1
                        sType += Foretrukne_listbox.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                objds.Tables("Admin").Rows(0).Item("Foretrukne") = sType
                ' AlsoInsertInFunction is dash-wrapped and is not trimmed. Values 4 and 9 give
                ' "-4-9-", and nothing checked gives "-".
                Dim s_indsatSammeFunk As String = "-"
                For x1 = 0 To CheckedListIndsaetFunctioner.Items.Count - 1
                    If CheckedListIndsaetFunctioner.GetItemCheckState(x1) = CheckState.Checked Then
                        CheckedListIndsaetFunctioner.SelectedIndex = x1
                        s_indsatSammeFunk += CheckedListIndsaetFunctioner.SelectedValue & "-"
                    End If
                Next
                objds.Tables("Admin").Rows(0).Item("AlsoInsertInFunction") = s_indsatSammeFunk
                ' CountFromFunctions is filled only when CheckedboxSammentael is checked. Its
                ' outer dashes are then trimmed, so 4 and 9 give "4-9", and nothing checked gives
                ' "".
                Dim s_countfromFunctions As String = "-"
                If CheckedboxSammentael.Checked = True Then
                    For x1 = 0 To CheckedListCount.Items.Count - 1
                        If CheckedListCount.GetItemCheckState(x1) = CheckState.Checked Then
                            CheckedListCount.SelectedIndex = x1
                            s_countfromFunctions += CheckedListCount.SelectedValue & "-"
                        End If
                    Next
                End If
                objds.Tables("Admin").Rows(0).Item("CountFromFunctions") = s_countfromFunctions.Trim("-"c)
                objds.Tables("Admin").Rows(0).Item("Beskrivelse") = Funktionsbeskrivelse.Text
                objds.Tables("Admin").Rows(0).Item("Beskrivelse_link") = Beskrivelse_link.Text
                ' Ugedag_Beskrivelse holds 14 day texts joined by Chr(255), seven for week one and
                ' seven for week two. When Beskrivelse_ens_alle_uger is checked, l1 to l7 are used
                ' for both weeks. Otherwise week two comes from u1 to u7.
                If Beskrivelse_ens_alle_uger.Checked = True Then
                    objds.Tables("Admin").Rows(0).Item("Ugedag_Beskrivelse") = l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim & Chr(255) & l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim
                Else
                    objds.Tables("Admin").Rows(0).Item("Ugedag_Beskrivelse") = l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim & Chr(255) & u1.Text.Trim & Chr(255) & u2.Text.Trim & Chr(255) & u3.Text.Trim & Chr(255) & u4.Text.Trim & Chr(255) & u5.Text.Trim & Chr(255) & u6.Text.Trim & Chr(255) & u7.Text.Trim
                End If
                ' Bemanding1 and Bemanding2 store each week's seven daily counts wrapped in
                ' dashes, for example "-2-2-2-2-2-1-1-". EnUge copies week one into both columns
                ' and sets EnsUger to "Ja".
                If EnUge.Checked = True Then
                    objds.Tables("Admin").Rows(0).Item("Bemanding1") = "-" & dag1.Value & "-" & dag2.Value & "-" & dag3.Value & "-" & dag4.Value & "-" & dag5.Value & "-" & dag6.Value & "-" & dag7.Value & "-"
                    objds.Tables("Admin").Rows(0).Item("Bemanding2") = "-" & dag1.Value & "-" & dag2.Value & "-" & dag3.Value & "-" & dag4.Value & "-" & dag5.Value & "-" & dag6.Value & "-" & dag7.Value & "-"
                    objds.Tables("Admin").Rows(0).Item("EnsUger") = "Ja"
                Else
                    objds.Tables("Admin").Rows(0).Item("Bemanding1") = "-" & dag1.Value & "-" & dag2.Value & "-" & dag3.Value & "-" & dag4.Value & "-" & dag5.Value & "-" & dag6.Value & "-" & dag7.Value & "-"
                    objds.Tables("Admin").Rows(0).Item("Bemanding2") = "-" & Uge2Dag1.Value & "-" & Uge2Dag2.Value & "-" & Uge2Dag3.Value & "-" & Uge2Dag4.Value & "-" & Uge2Dag5.Value & "-" & Uge2Dag6.Value & "-" & Uge2Dag7.Value & "-"
                    objds.Tables("Admin").Rows(0).Item("EnsUger") = "Nej"
                End If
                ' With DifAntal checked, separate maximum counts are saved in the same dash
                ' format. EnUge copies week one's maximums to week two.
                If DifAntal.Checked = True Then
                    If EnUge.Checked = True Then
                        objds.Tables("Admin").Rows(0).Item("Bemanding1Max") = "-" & dag1Max.Value & "-" & dag2Max.Value & "-" & dag3Max.Value & "-" & dag4Max.Value & "-" & dag5Max.Value & "-" & dag6Max.Value & "-" & dag7Max.Value & "-"
                        objds.Tables("Admin").Rows(0).Item("Bemanding2Max") = objds.Tables("Admin").Rows(0).Item("Bemanding1Max")
                    Else
                        objds.Tables("Admin").Rows(0).Item("Bemanding1Max") = "-" & dag1Max.Value & "-" & dag2Max.Value & "-" & dag3Max.Value & "-" & dag4Max.Value & "-" & dag5Max.Value & "-" & dag6Max.Value & "-" & dag7Max.Value & "-"
                        objds.Tables("Admin").Rows(0).Item("Bemanding2max") = "-" & Uge2Dag1max.Value & "-" & Uge2Dag2max.Value & "-" & Uge2Dag3Max.Value & "-" & Uge2Dag4Max.Value & "-" & Uge2Dag5Max.Value & "-" & Uge2Dag6Max.Value & "-" & Uge2Dag7Max.Value & "-"
                    End If
                Else
                    ' Without DifAntal, the maximums equal the minimums that were just written
                    ' above. This step depends on that order.
                    objds.Tables("Admin").Rows(0).Item("Bemanding1Max") = objds.Tables("Admin").Rows(0).Item("Bemanding1")
                    objds.Tables("Admin").Rows(0).Item("Bemanding2Max") = objds.Tables("Admin").Rows(0).Item("Bemanding2")

                End If
                objds.Tables("Admin").Rows(0).Item("SpcKomEnsUger") = SpcKomEnsUger.Checked
                ' SpcGruppenr is the prefix for each special-skill entry. It is "|" by default; it
                ' becomes the function's own Nr plus "|" when the first group is chosen, or the
                ' chosen group value plus "|". KompFunkPlusExstra records "True", that group
                ' value, or "False".
                Dim SpcGruppenr As String = "|"
                If RadioButton1.Checked = True Then
                    If ComboBoxGrupper.SelectedIndex = 0 Then
                        SpcGruppenr = objds.Tables("Admin").Rows(0).Item("Nr") & "|"
                        objds.Tables("Admin").Rows(0).Item("KompFunkPlusExstra") = "True"
                    Else
                        SpcGruppenr = ComboBoxGrupper.SelectedValue & "|"
                        objds.Tables("Admin").Rows(0).Item("KompFunkPlusExstra") = ComboBoxGrupper.SelectedValue.ToString
                    End If
                Else
                    objds.Tables("Admin").Rows(0).Item("KompFunkPlusExstra") = "False"
                End If
                objds.Tables("Admin").Rows(0).Item("SpcKomEnsAlleDage") = SpcKomEnsAlleDage.Checked
                ' Stores 14 entries, ComboFL0 to 6 and then ComboFU0 to 6. Each entry is the
                ' prefix plus the selected value, followed by "-". With prefix "12|" and values 5
                ' and 6 it begins "-12|5-12|6-".
                objds.Tables("Admin").Rows(0).Item("SpecialKompetencer") = "-" & SpcGruppenr & ComboFL0.SelectedValue & "-" & SpcGruppenr & ComboFL1.SelectedValue & "-" & SpcGruppenr & ComboFL2.SelectedValue & "-" & SpcGruppenr & ComboFL3.SelectedValue & "-" & SpcGruppenr & ComboFL4.SelectedValue & "-" & SpcGruppenr & ComboFL5.SelectedValue & "-" & SpcGruppenr & ComboFL6.SelectedValue & "-" & SpcGruppenr & ComboFU0.SelectedValue & "-" & SpcGruppenr & ComboFU1.SelectedValue & "-" & SpcGruppenr & ComboFU2.SelectedValue & "-" & SpcGruppenr & ComboFU3.SelectedValue & "-" & SpcGruppenr & ComboFU4.SelectedValue & "-" & SpcGruppenr & ComboFU5.SelectedValue & "-" & SpcGruppenr & ComboFU6.SelectedValue & "-"
                ' An ordinary function ("0") without a distribution order gets the plan's highest
                ' Fordel plus one. For example, a top value of 7 gives 8. No rows or a non-numeric
                ' top value gives 1.
                If objds.Tables("Admin").Rows(0).Item("Fordel") = 0 AndAlso objds.Tables("Admin").Rows(0).Item("Fremmode_kategori").ToString = "0" Then
                    Dim leav_datav As New DataSet
                    sql = "SELECT Top 1 fordel FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' order by Fordel desc"
                    leav_datav = SQL_con(sql, "Fordel", "SletAlleFelterToolStripMenuItem_Click", Nothing, False, True, "", "")
                    If leav_datav.Tables("Fordel").Rows.Count > 0 AndAlso IsNumeric(leav_datav.Tables("Fordel").Rows(0).Item("Fordel").ToString) Then
                        Dim fordel As Integer = leav_datav.Tables("Fordel").Rows(0).Item("Fordel").ToString
                        objds.Tables("Admin").Rows(0).Item("Fordel") = fordel + 1
                    Else
                        objds.Tables("Admin").Rows(0).Item("Fordel") = 1
                    End If
                End If

                ' The distribution settings are copied straight from their controls: consecutive
                ' days, look-back days and forced consecutive insertion.
                objds.Tables("Admin").Rows(0).Item("Antal_gange_Fordeling") = AntalDageITræk.Value
                objds.Tables("Admin").Rows(0).Item("LookBackDays") = LookBackDays.Value
                objds.Tables("Admin").Rows(0).Item("ForceAllDayInARow") = SkalIndsaette.Checked
                objds.Tables("Admin").Rows(0).Item("Alle_rette") = Kan_rettes_af_alle_checkbox.Checked
                objds.Tables("Admin").Rows(0).Item("ShowCommentFieldNews") = ShowCommentFieldNews.Checked
                objds.Tables("Admin").Rows(0).Item("KunPlanlagger") = KunPlanlagger.Checked
                ' With no rule selected, Funktions_regel is set to DBNull.
                If Not Funktions_regler.SelectedValue Is Nothing Then
                    objds.Tables("Admin").Rows(0).Item("Funktions_regel") = Funktions_regler.SelectedValue
                Else
                    objds.Tables("Admin").Rows(0).Item("Funktions_regel") = DBNull.Value
                End If

                ' Writes the edited row back through the command builder. The values read below
                ' come from this saved row.
                da.Update(objds, "Admin")
                Dim rowFunktionsid As String = objds.Tables("Admin").Rows(0).Item("Nr").ToString
                ' Bemanding joins both weeks with "|", for example
                ' "-2-2-2-2-2-1-1-|-1-1-1-1-1-0-0-". It is compared with and copied into the
                ' Import_min_antal of importing rows.
                Dim Bemanding As String = objds.Tables("Admin").Rows(0).Item("Bemanding1").ToString & "|" & objds.Tables("Admin").Rows(0).Item("Bemanding2").ToString
                ' Visits plan numbers 1 to 30, skipping the current plan, and loads rows whose
                ' Hent1 points at this function's Nr. Each plan has its own Try, so an error in
                ' one plan does not stop the others.
                For x = 1 To 30
                    Try
                        If plannr <> x Then
                            ' Clearing the dataset empties the Admin table before each fill.
                            ' Without it, rows from the previous plan would be updated again.
                            objds.Clear()
                            sql = "SELECT * FROM Ugeplanadmin where Aplan = " & x & " and Lnogle = '" & Lokalnogle & "' and Hent1 = '" & rowFunktionsid & "'"
                            da = New SqlDataAdapter(sql, conn)
                            da.Fill(objds, "Admin")
                            objCB = New SqlCommandBuilder(da)
                            For y = 0 To objds.Tables("Admin").Rows.Count - 1
                                ' A row is updated only if it imports this Nr from this plan (Hent
                                ' equals plannr). It must also have a different Hentnavn, or an
                                ' Import_min_antal equal to Bemanding, or an HentImportTlf equal
                                ' to Tlf.
                                If objds.Tables("Admin").Rows(y).Item("Hent1").ToString = rowFunktionsid And objds.Tables("Admin").Rows(y).Item("Hent").ToString = plannr.ToString AndAlso (objds.Tables("Admin").Rows(y).Item("Hentnavn").ToString <> Navn.Text Or objds.Tables("Admin").Rows(y).Item("Import_min_antal").ToString = Bemanding Or objds.Tables("Admin").Rows(y).Item("HentImportTlf").ToString = Tlf.Text) Then
                                    Dim Planobjds As New DataSet
                                    ' Reads the current plan's name. Hentnavn is rebuilt as plan
                                    ' name plus " | " plus the function name, the same layout that
                                    ' the import choice writes.
                                    sql = "SELECT Top 1 Navn FROM [Plan] where Lnogle = '" & Lokalnogle & "' and id = " & plannr
                                    Dim Planda = New SqlDataAdapter(sql, conn)
                                    Planda.Fill(Planobjds, "plan")
                                    objds.Tables("Admin").Rows(y).Item("Hentnavn") = Planobjds.Tables("plan").Rows(0).Item("Navn").ToString & " | " & Navn.Text
                                    objds.Tables("Admin").Rows(y).Item("Import_min_antal") = Bemanding
                                    objds.Tables("Admin").Rows(y).Item("HentImportTlf") = Tlf.Text
                                    ' Update runs once for each matching row. Rows already saved
                                    ' are unchanged, so repeated calls only write the new changes.
                                    da.Update(objds, "Admin")
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                Next
                objds.Clear()
                i = 0
                Dim y1 As Integer = 0
                ' Reloads the number and group columns of every function in the plan, so the group
                ' order shown in Printdgv1 and Printdgv2 can be written back.
                sql = "SELECT adminId1,Nr, Gruppenr,Gruppenr1  FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "'"
                da = New SqlDataAdapter(sql, conn)
                da.Fill(objds, "Admin")
                objCB = New SqlCommandBuilder(da)
                Dim AntalDatagrid As Integer = objds.Tables("Admin").Rows.Count
                ' Only the first AntalRows rows of Printdgv1 are used, while Printdgv2 is walked
                ' in full. For each grid row, every table row whose Nr equals the cell Id1 gets
                ' Gruppenr from the Gnr cell.
                While i < AntalRows
                    While y1 < AntalDatagrid
                        ' The Nr value is compared with the Id1 text through late binding, so
                        ' numeric text such as "12" matches Nr 12.
                        If objds.Tables("Admin").Rows(y1).Item("Nr") = Printdgv1.Rows(i).Cells("Id1").Value.ToString Then
                            objds.Tables("Admin").Rows(y1).Item("Gruppenr") = Printdgv1.Rows(i).Cells("Gnr").Value.ToString
                        End If
                        y1 = y1 + 1
                    End While
                    y1 = 0
                    i = i + 1
                End While
                i = 0
                y1 = 0
                While i < Printdgv2.Rows.Count
                    While y1 < AntalDatagrid
                        If objds.Tables("Admin").Rows(y1).Item("Nr") = Printdgv2.Rows(i).Cells("Id1").Value.ToString Then
                            objds.Tables("Admin").Rows(y1).Item("Gruppenr1") = Printdgv2.Rows(i).Cells("Gnr").Value.ToString
                        End If
                        y1 = y1 + 1
                    End While
                    y1 = 0
                    i = i + 1
                End While

                ' Saves all changed group numbers in one update.
                da.Update(objds, "Admin")

                objds.Clear()
                ' The id used for the rule save and for the later reselection is the Id1 of
                ' Printdgv1's current row, not AdminId1.
                funktionsid = Printdgv1.Rows(Printdgv1.CurrentCellAddress.Y).Cells("Id1").Value
                GemEnkeltFunktionsRegel(funktionsid)
                ' After the rules are saved, the wish functions for this plan and function are
                ' updated.
                WishAdmin.UpdateWishFunctions(plannr, funktionsid)
            Else
                Dim r As DataRow
                ' A new row is built on the table that was filled earlier. Only the Admin table's
                ' schema is needed for this, since the edit-branch query matched no row.
                r = objds.Tables("Admin").NewRow()
                r("Aplan") = plannr
                r("Lnogle") = Lokalnogle
                r("Navn") = Navn.Text
                r("Oversigtnavn") = Kortnavn.Text
                r("kl") = Kl.Text
                r("InsertTime") = InsertTimeBox.SelectedValue
                r("AutoInsertDates") = ComboBoxDates.SelectedValue
                r("HideFunction") = HideFunction.Checked
                r("ProductNumber") = ProdNummer.Text
                Dim objds1 As New DataSet
                ' The new Nr is one more than the largest Nr in the plan. Nr values 3, 7 and 5
                ' give 8, and an empty plan gives 1. Each text value is converted to a number for
                ' the comparison.
                sql = "SELECT Nr FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' order by Nr Desc"
                objds1 = SQL_con(sql, "Nr", "Nr _ FunktionWiz", Nothing, False, True, "", "")
                If objds1.Tables("Nr").Rows.Count = 0 Then
                    r("Nr") = 1
                Else
                    Dim maxId As Integer = 0
                    For nrIndex As Integer = 0 To objds1.Tables("Nr").Rows.Count - 1
                        If objds1.Tables("Nr").Rows(nrIndex).Item("Nr").ToString > maxId Then maxId = objds1.Tables("Nr").Rows(nrIndex).Item("Nr").ToString
                    Next
                    r("Nr") = maxId + 1
                End If
                ' Grid rows whose Id1 is "-1" stand for the function being created. They pass
                ' their Gnr to the new row's Gruppenr and Gruppenr1, and get the new Nr as their
                ' Id1.
                For x = 0 To Printdgv1.Rows.Count - 1
                    If Printdgv1.Rows(x).Cells("Id1").Value = "-1" Then
                        r.Item("Gruppenr") = Printdgv1.Rows(x).Cells("Gnr").Value
                        Printdgv1.Rows(x).Cells("Id1").Value = r("Nr")
                    End If
                Next
                For x = 0 To Printdgv2.Rows.Count - 1
                    If Printdgv2.Rows(x).Cells("Id1").Value = "-1" Then
                        r.Item("Gruppenr1") = Printdgv2.Rows(x).Cells("Gnr").Value
                        Printdgv2.Rows(x).Cells("Id1").Value = r("Nr")
                    End If
                Next
                funktionsid = r("Nr")
                ' Each function has its own column in Ugeplan named "r" plus its Nr, for example
                ' r8 for Nr 8. It is added as nvarchar(4000) only when col_length reports that it
                ' is missing.
                sql = "If col_length('Ugeplan','r" & r("Nr") & "') is null ALTER TABLE Ugeplan ADD r" & r("Nr") & " nvarchar(4000)"
                Dim cmd As New SqlCommand(sql, conn)

                cmd.ExecuteNonQuery()
                ' From here the new row is filled with the same times, lists, descriptions and
                ' counts as in the edit branch, written to r instead of Rows(0).
                Dim startmin As String = Tid1.Text
                If (dgvCombo.Text = "Alm. tj.") Then
                    r("Start") = startmin.Replace(":", "")
                Else
                    r("Start") = ""
                End If
                Dim slutmin As String = Tid2.Text
                If (dgvCombo.Text = "Alm. tj.") Then
                    r("Slut") = slutmin.Replace(":", "")
                Else
                    r("Slut") = ""
                End If
                Dim s_modetid_avanceret As String = ""
                If (dgvCombo.Text = "Alm. tj.") Then
                    If Dif_modetider.Checked = True Then
                        s_modetid_avanceret = man_fra_1.Text & Chr(254) & man_til_1.Text & Chr(255) &
                                               tir_fra_1.Text & Chr(254) & tir_til_1.Text & Chr(255) &
                                               ons_fra_1.Text & Chr(254) & ons_til_1.Text & Chr(255) &
                                               tor_fra_1.Text & Chr(254) & tor_til_1.Text & Chr(255) &
                                              fre_fra_1.Text & Chr(254) & fre_til_1.Text & Chr(255) &
                                              lor_fra_1.Text & Chr(254) & lor_til_1.Text & Chr(255) &
                                              son_fra_1.Text & Chr(254) & son_til_1.Text & Chr(255)
                        If EnUge.Checked = True Then
                            s_modetid_avanceret = s_modetid_avanceret & man_fra_1.Text & Chr(254) & man_til_1.Text & Chr(255) &
                                               tir_fra_1.Text & Chr(254) & tir_til_1.Text & Chr(255) &
                                               ons_fra_1.Text & Chr(254) & ons_til_1.Text & Chr(255) &
                                               tor_fra_1.Text & Chr(254) & tor_til_1.Text & Chr(255) &
                                               fre_fra_1.Text & Chr(254) & fre_til_1.Text & Chr(255) &
                                               lor_fra_1.Text & Chr(254) & lor_til_1.Text & Chr(255) &
                                               son_fra_1.Text & Chr(254) & son_til_1.Text
                        Else
                            s_modetid_avanceret = s_modetid_avanceret & man_fra_2.Text & Chr(254) & man_til_2.Text & Chr(255) &
                                               tir_fra_2.Text & Chr(254) & tir_til_2.Text & Chr(255) &
                                               ons_fra_2.Text & Chr(254) & ons_til_2.Text & Chr(255) &
                                               tor_fra_2.Text & Chr(254) & tor_til_2.Text & Chr(255) &
                                               fre_fra_2.Text & Chr(254) & fre_til_2.Text & Chr(255) &
                                               lor_fra_2.Text & Chr(254) & lor_til_2.Text & Chr(255) &
                                               son_fra_2.Text & Chr(254) & son_til_2.Text
                        End If
                    Else
                        s_modetid_avanceret = startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                             startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin & Chr(255) &
                                            startmin & Chr(254) & slutmin
                    End If

                End If
                s_modetid_avanceret = Replace(s_modetid_avanceret, ":", "")
                r("Modetid_avanceret") = s_modetid_avanceret
                If (dgvCombo.Text = "Alm. tj.") Then
                    r("Start_interval") = Int(StartFra1.Value) & "00" & "|" & Int(StartTil1.Value) & "00"
                    r("Slut_interval") = Int(SlutFra1.Value) & "00" & "|" & Int(SlutTil1.Value) & "00"
                Else
                    r("Start_interval") = ""
                    r("Slut_interval") = ""
                End If
                Dim x1 As Integer = 0
                Dim sType As String = "|"
                While x1 < TypeListBox1.Items.Count
                    If TypeListBox1.GetItemCheckState(x1) = CheckState.Checked Then
                        TypeListBox1.SelectedIndex = x1
                        sType += TypeListBox1.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                r("Type") = sType
                x1 = 0
                Dim FunktionList As String = "|"
                While x1 < FunktionListBox1.Items.Count
                    If FunktionListBox1.GetItemCheckState(x1) = CheckState.Checked Then
                        FunktionListBox1.SelectedIndex = x1
                        FunktionList += FunktionListBox1.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                r("FunktionList") = FunktionList
                x1 = 0
                sType = "|"
                While x1 < Foretrukne_listbox.Items.Count
                    If Foretrukne_listbox.GetItemCheckState(x1) = CheckState.Checked Then
                        Foretrukne_listbox.SelectedIndex = x1
                        sType += Foretrukne_listbox.SelectedValue & "|"
                    End If
                    x1 = x1 + 1
                End While
                r("Foretrukne") = sType
                Dim s_indsatSammeFunk As String = "-"

                For x1 = 0 To CheckedListIndsaetFunctioner.Items.Count - 1
                    If CheckedListIndsaetFunctioner.GetItemCheckState(x1) = CheckState.Checked Then
                        CheckedListIndsaetFunctioner.SelectedIndex = x1
                        s_indsatSammeFunk += CheckedListIndsaetFunctioner.SelectedValue & "-"
                    End If
                Next
                r("AlsoInsertInFunction") = s_indsatSammeFunk
                Dim s_countfromFunctions As String = "-"
                If CheckedboxSammentael.Checked = True Then
                    For x1 = 0 To CheckedListCount.Items.Count - 1
                        If CheckedListCount.GetItemCheckState(x1) = CheckState.Checked Then
                            CheckedListCount.SelectedIndex = x1
                            s_countfromFunctions += CheckedListCount.SelectedValue & "-"
                        End If
                    Next
                End If
                r("CountFromFunctions") = s_countfromFunctions.Trim("-"c)
                ' Hent_Fra_Anden_Plan defaults to "False". The import columns are set only when
                ' ImportFunktion is checked, and Hent1 is then read without a null check.
                r("Hent_Fra_Anden_Plan") = "False"
                If ImportFunktion.Checked = True Then
                    r("Hent_Fra_Anden_Plan") = ImportFunktion.Checked
                    If InStr(ComboBoxVælgPlan.SelectedValue, ";") = 0 Then r("Hent") = ComboBoxVælgPlan.SelectedValue Else r("Hent") = -1
                    r("Hent1") = ComboBoxVælgFunktion.SelectedValue
                    r("Hentnavn") = ComboBoxVælgPlan.Text & " | " & ComboBoxVælgFunktion.Text
                    If ImporterVikar.Checked = True Then r("Import_vikar") = "4" Else r("Import_vikar") = ""
                    If ImporterVikar.Checked = True AndAlso OpretAutoTimeloennet.Checked = True Then r("AutoImportPerson") = "True" Else r("AutoImportPerson") = "False"
                    If ImporterVikar.Checked = True AndAlso ConvertImportCode.Checked = True Then r("ConvertImportCode") = "True" Else r("ConvertImportCode") = "False"
                    r("Import_min_antal") = Import_min_antal.Text
                End If
                r("Beskrivelse") = Funktionsbeskrivelse.Text
                r("Beskrivelse_link") = Beskrivelse_link.Text
                If Beskrivelse_ens_alle_uger.Checked = True Then
                    r("Ugedag_Beskrivelse") = l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim & Chr(255) & l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim
                Else
                    r("Ugedag_Beskrivelse") = l1.Text.Trim & Chr(255) & l2.Text.Trim & Chr(255) & l3.Text.Trim & Chr(255) & l4.Text.Trim & Chr(255) & l5.Text.Trim & Chr(255) & l6.Text.Trim & Chr(255) & l7.Text.Trim & Chr(255) & u1.Text.Trim & Chr(255) & u2.Text.Trim & Chr(255) & u3.Text.Trim & Chr(255) & u4.Text.Trim & Chr(255) & u5.Text.Trim & Chr(255) & u6.Text.Trim & Chr(255) & u7.Text.Trim
                End If
                ' With all 14 day texts empty, the 13 Chr(255) separators alone make a string of
                ' length 13.
                If r("Ugedag_Beskrivelse").ToString.Length = 13 Then r("Ugedag_Beskrivelse") = "" ' Hvis der ikke er nogen beskrivelse - Skal felter være ikke være "-------------"
                r("Tilhorende_koder") = Kodebox.Text

                r("Alle_rette") = Kan_rettes_af_alle_checkbox.Checked
                r("ShowCommentFieldNews") = ShowCommentFieldNews.Checked
                r("KunPlanlagger") = KunPlanlagger.Checked
                ' Fixed starting values for a new function: Overskrift, Rumstat and Fordel are 0
                ' here. Kontrol, Konf, Front, AndreListe, DagBemanding and Brug_Paa_Arbejdsplan
                ' are set further down.
                r("Overskrift") = 0

                r("Rumstat") = 0
                r("Fordel") = 0
                ' uge1 and uge2 are built from the daily counts first. With EnUge, week one is
                ' used for both Bemanding columns.
                Dim uge1 As String = "-" & dag1.Value & "-" & dag2.Value & "-" & dag3.Value & "-" & dag4.Value & "-" & dag5.Value & "-" & dag6.Value & "-" & dag7.Value & "-"
                Dim uge2 As String = "-" & Uge2Dag1.Value & "-" & Uge2Dag2.Value & "-" & Uge2Dag3.Value & "-" & Uge2Dag4.Value & "-" & Uge2Dag5.Value & "-" & Uge2Dag6.Value & "-" & Uge2Dag7.Value & "-"
                If EnUge.Checked = True Then
                    r("Bemanding1") = uge1
                    r("Bemanding2") = uge1
                    r("EnsUger") = "Ja"
                    uge2 = uge1
                Else
                    r("Bemanding1") = uge1
                    r("Bemanding2") = uge2
                    r("EnsUger") = "Nej"
                End If
                If DifAntal.Checked = True Then
                    If EnUge.Checked = True Then
                        r("Bemanding1Max") = "-" & dag1Max.Value & "-" & dag2Max.Value & "-" & dag3Max.Value & "-" & dag4Max.Value & "-" & dag5Max.Value & "-" & dag6Max.Value & "-" & dag7Max.Value & "-"
                        r("Bemanding2Max") = r("Bemanding1Max")
                    Else
                        r("Bemanding1Max") = "-" & dag1Max.Value & "-" & dag2Max.Value & "-" & dag3Max.Value & "-" & dag4Max.Value & "-" & dag5Max.Value & "-" & dag6Max.Value & "-" & dag7Max.Value & "-"
                        r("Bemanding2max") = "-" & Uge2Dag1max.Value & "-" & Uge2Dag2max.Value & "-" & Uge2Dag3Max.Value & "-" & Uge2Dag4Max.Value & "-" & Uge2Dag5Max.Value & "-" & Uge2Dag6Max.Value & "-" & Uge2Dag7Max.Value & "-"
                    End If
                Else
                    r("Bemanding1Max") = r("Bemanding1")
                    r("Bemanding2Max") = r("Bemanding2")
                End If

                ' The special-skill prefix follows the same rule as in the edit branch, using the
                ' new Nr when the first group is chosen.
                Dim SpcGruppenr As String = "|"
                If RadioButton1.Checked = True Then
                    If ComboBoxGrupper.SelectedIndex = 0 Then
                        SpcGruppenr = r("Nr") & "|"
                        r("KompFunkPlusExstra") = "True"
                    Else
                        SpcGruppenr = ComboBoxGrupper.SelectedValue & "|"
                        r("KompFunkPlusExstra") = ComboBoxGrupper.SelectedValue.ToString
                    End If
                Else
                    r("KompFunkPlusExstra") = "False"
                End If
                r("SpcKomEnsUger") = SpcKomEnsUger.Checked
                r("SpcKomEnsAlleDage") = SpcKomEnsAlleDage.Checked
                r("SpecialKompetencer") = "-" & SpcGruppenr & ComboFL0.SelectedValue & "-" & SpcGruppenr & ComboFL1.SelectedValue & "-" & SpcGruppenr & ComboFL2.SelectedValue & "-" & SpcGruppenr & ComboFL3.SelectedValue & "-" & SpcGruppenr & ComboFL4.SelectedValue & "-" & SpcGruppenr & ComboFL5.SelectedValue & "-" & SpcGruppenr & ComboFL6.SelectedValue & "-" & SpcGruppenr & ComboFU0.SelectedValue & "-" & SpcGruppenr & ComboFU1.SelectedValue & "-" & SpcGruppenr & ComboFU2.SelectedValue & "-" & SpcGruppenr & ComboFU3.SelectedValue & "-" & SpcGruppenr & ComboFU4.SelectedValue & "-" & SpcGruppenr & ComboFU5.SelectedValue & "-" & SpcGruppenr & ComboFU6.SelectedValue & "-"
                r("Antal_gange_Fordeling") = AntalDageITræk.Value
                r("LookBackDays") = LookBackDays.Value
                r("ForceAllDayInARow") = SkalIndsaette.Checked
                Dim SoWork As Integer = 0
                If Print.Checked = True Then SoWork = 1
                r("Print") = SoWork
                r("DoNotAutoFordel") = DoNotAutoFordel.Checked
                r("Bold") = Bold.Checked
                r("PressentAtNameplan") = MedPaaNavneOversigt.Checked
                r("MedPaaDagoversigten") = MedPaaDagoversigten.Checked
                r("Kontrol") = "-"
                r("Konf") = 0
                r("Front") = 0
                ' Hentnavn is set to an empty string when nothing is imported. The other import
                ' columns stay unset on the new row.
                If ImportFunktion.Checked = False Then r("Hentnavn") = ""
                Dim s As String = ""
                If Ej0.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej1.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej2.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej3.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej4.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej5.Checked = True Then s = s + "1-" Else s = s + "0-"
                If Ej6.Checked = True Then s = s + "1" Else s = s + "0"
                r("EjFjern") = s

                r("DoNotCountNumbersOfKompetencesInStat") = FordelLigeligt.Checked
                r("FordelLigeligtdage") = FordelLigeligtDage.Checked
                r("ShowAsGroup") = ShowAsGroup.Checked
                r("AndreListe") = 0
                r("DagBemanding") = 0
                Dim S_aktuelbemanding As Integer = 0
                If Aktuelbemanding.Checked = True Then S_aktuelbemanding = 1
                r("BeregnBemanding") = S_aktuelbemanding
                ' For a new row, Indsat_Ved_Indlasning depends only on mtt, not on the category.
                Dim S_indsaet_stilling As Integer = 0
                If mtt.Checked = True Then S_indsaet_stilling = 1
                r("Indsat_Ved_Indlasning") = S_indsaet_stilling
                r("Brug_Paa_Arbejdsplan") = 0
                r("Funktions_Start") = datoToDate(datefra.Value.ToShortDateString)
                r("Funktions_Slut") = datoToDate(datetil.Value.ToShortDateString)

                r("Tlf") = Tlf.Text
                If dgvCombo.Text = "Alm. tj." Then r.Item("Fremmode_kategori") = 0
                If dgvCombo.Text = "Møder" Then r.Item("Fremmode_kategori") = 1
                If dgvCombo.Text = "Syg" Then r.Item("Fremmode_kategori") = 3
                If dgvCombo.Text = "Fravær" Then r.Item("Fremmode_kategori") = 2
                If dgvCombo.Text = "Timelønnet" Then r.Item("Fremmode_kategori") = 4
                If dgvCombo.Text = "Ingen" Then r.Item("Fremmode_kategori") = -1
                If dgvCombo.Text = "Tidsløs" Then r.Item("Fremmode_kategori") = -2
                If dgvCombo.Text = "Kompetencestyrende" Then r.Item("Fremmode_kategori") = -3

                ' Fordel was just set to 0, so each new ordinary function gets the plan's highest
                ' Fordel plus one, or 1 when none is numeric.
                If r.Item("Fremmode_kategori").ToString = "0" Then
                    Dim leav_datav As New DataSet
                    sql = "SELECT Top 1 fordel FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' order by Fordel desc"
                    leav_datav = SQL_con(sql, "Fordel", "SletAlleFelterToolStripMenuItem_Click", Nothing, False, True, "", "")
                    If leav_datav.Tables("Fordel").Rows.Count > 0 AndAlso IsNumeric(leav_datav.Tables("Fordel").Rows(0).Item("Fordel").ToString) Then
                        Dim fordel As Integer = leav_datav.Tables("Fordel").Rows(0).Item("Fordel").ToString
                        r("Fordel") = fordel + 1
                    Else
                        r("Fordel") = 1
                    End If
                End If

                Dim col_Hex As String

                col_Hex = Drawing.ColorTranslator.ToHtml(MF.BackColor) 'minimum
                r("MinFarve") = col_Hex
                Dim col_Hex1 As String = Drawing.ColorTranslator.ToHtml(MaxFarve.BackColor)
                r("MaxFarve") = col_Hex1
                Dim col_Hex2 As String = Drawing.ColorTranslator.ToHtml(B.BackColor)
                r("Adskild") = col_Hex2
                Dim col_Hex3 As String = Drawing.ColorTranslator.ToHtml(C.BackColor)
                r("Color_1_md") = col_Hex3
                Dim col_Hex4 As String = Drawing.ColorTranslator.ToHtml(Farve_baggrund_funktion.BackColor)
                r("Farve_baggrund_funktion") = col_Hex4
                ' The statistics day ranges follow StatPanel's enabled state, as in the edit
                ' branch.
                If StatPanel.Enabled = True Then
                    r("rum_StatRegnFraAntalDageInden") = StatRegnAntalFoer.Value
                    r("rum_StatRegnTilAntalDageEfter") = StatRegnAntalEfter.Value
                Else
                    r("rum_StatRegnFraAntalDageInden") = ""
                    r("rum_StatRegnTilAntalDageEfter") = ""
                End If
                If Not Funktions_regler.SelectedValue Is Nothing Then r("Funktions_regel") = Funktions_regler.SelectedValue Else r("Funktions_regel") = DBNull.Value
                ' The row is added to the table, and Update inserts it through the generated
                ' INSERT command.
                objds.Tables("Admin").Rows.Add(r)
                da.Update(objds, "Admin")
                ' The rule save runs on the new Nr before the group numbers are rewritten, which
                ' is the reverse of the edit branch's order.
                GemEnkeltFunktionsRegel(funktionsid)
                objds.Clear()
                ' Group numbers for all functions in the plan are rewritten from Printdgv1
                ' (Gruppenr) and Printdgv2 (Gruppenr1) by matching Nr to Id1.
                sql = "SELECT adminId1,Nr, Gruppenr,Gruppenr1  FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "'"
                da = New SqlDataAdapter(sql, conn)
                da.Fill(objds, "Admin")
                objCB = New SqlCommandBuilder(da)
                Dim AntalDatagrid As Integer = objds.Tables("Admin").Rows.Count
                Dim y As Integer = 0
                ' i is still 0 from its declaration, because the new-row branch does not change it
                ' before this loop.
                While i < AntalRows
                    While y < AntalDatagrid
                        If objds.Tables("Admin").Rows(y).Item("Nr").ToString = Printdgv1.Rows(i).Cells("Id1").Value.ToString Then
                            objds.Tables("Admin").Rows(y).Item("Gruppenr") = Printdgv1.Rows(i).Cells("Gnr").Value.ToString
                        End If
                        y = y + 1
                    End While
                    y = 0
                    i = i + 1
                End While
                i = 0
                While i < Printdgv2.Rows.Count
                    ' y is 0 when this loop starts, because the previous outer loop resets it
                    ' after each pass.
                    While y < AntalDatagrid
                        If objds.Tables("Admin").Rows(y).Item("Nr").ToString = Printdgv2.Rows(i).Cells("Id1").Value.ToString Then
                            objds.Tables("Admin").Rows(y).Item("Gruppenr1") = Printdgv2.Rows(i).Cells("Gnr").Value.ToString
                        End If
                        y = y + 1
                    End While
                    y = 0
                    i = i + 1
                End While
                ' Saves the rewritten Gruppenr and Gruppenr1 values for the plan's functions.
                da.Update(objds, "Admin")
            End If
            Finally
                ' The connection is closed and the cursor restored whether the save succeeded or
                ' failed.
                conn.Close()
                Me.Cursor = Cursors.Default
            End Try
            ' After a save, the admin view is refreshed, the edit panel is locked and the grid is
            ' re-enabled. The second button then becomes a close button, with both Text and Tag
            ' set to "Luk".
            Adminrum.opdate.PerformClick()
            GB2.Enabled = False
            Me.Cursor = Cursors.Default
            UdgaaetFunktioner.Enabled = True
            DataGridView1.Enabled = True
            Opretny.Enabled = True
            TabControl1Enable(False)
            Gem1.Enabled = False
            Gem2.Text = "Luk"
            Gem2.Tag = "Luk"
            Dim Visrow As Integer
            ' The grid's scroll position is remembered before udfyldDatagridview1 reloads it. The
            ' reload would otherwise reset the view.
            Visrow = DataGridView1.FirstDisplayedScrollingRowIndex
            udfyldDatagridview1()
            ' Reselects the saved function by comparing each row's Id1 text with funktionsid, and
            ' stops at the first match.
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(r).Cells("Id1").Value.ToString = funktionsid Then
                    DataGridView1.Rows(r).Cells("Navn").Selected = True
                    Exit For
                End If
            Next
            Try
                ' Restoring the scroll index is wrapped in Try, because the reloaded grid may have
                ' fewer rows than the remembered index.
                If Visrow > -1 Then DataGridView1.FirstDisplayedScrollingRowIndex = Visrow

            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region

End Class
