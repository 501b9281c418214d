' FunktionWIZ is a multi-page wizard on TabControl1 in which the Next buttons validate input
' through Tjek and advance a page, while the back buttons step back without checks. Leaving GB2
' while AdminId1 is 0 adds a new row to both Printdgv1 and Printdgv2 and sets AdminId1 to -1, so
' the row is added only once. Up1 and Down1 reorder rows by swapping their column-2 numbers and
' re-sorting. Gem2 either closes at once or calls gem_Click and then closes.
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists one weekday name per line for each digit 0–6 found anywhere in D, always in
    ''' Monday-first order whatever the digit order or repeats; "40" gives Mandag then Fredag, and
    ''' no digits give an empty string.
    ''' </summary>
    Private Function Nr2DayinWeek(D As String)
        Dim tmp As String = ""
        If InStr(D, "0") > 0 Then tmp &= "Mandag" & vbCrLf
        If InStr(D, "1") > 0 Then tmp &= "Tirsdag" & vbCrLf
        If InStr(D, "2") > 0 Then tmp &= "Onsdag" & vbCrLf
        If InStr(D, "3") > 0 Then tmp &= "Torsdag" & vbCrLf
        If InStr(D, "4") > 0 Then tmp &= "Fredag" & vbCrLf
        If InStr(D, "5") > 0 Then tmp &= "Lørdag" & vbCrLf
        If InStr(D, "6") > 0 Then tmp &= "Søndag" & vbCrLf
        ' Each line ends in CR LF, so trimming LF first exposes the final CR for the second trim.
        Return tmp.Trim(vbLf).Trim(vbCr)
    End Function

    ''' <summary>
    ''' One-week mode hides the second staffing box and gives the first its plain label.
    ''' </summary>
    Private Sub EnUge_CheckedChanged(sender As Object, e As EventArgs) Handles EnUge.CheckedChanged
        Bemanding2box.Visible = False
        Bemanding1box.Text = "Bemanding"
        SeeIfFunktionHide()

    End Sub

    ''' <summary>
    ''' Two-week mode shows both boxes, labelled as even and odd weeks.
    ''' </summary>
    Private Sub ToUger_CheckedChanged(sender As Object, e As EventArgs) Handles ToUger.CheckedChanged
        Bemanding2box.Visible = True
        Bemanding1box.Text = "Lige uger"
        Bemanding2box.Text = "Ulige uger"
    End Sub
    ''' <summary>
    ''' Row number is the last row's Gnr plus 1, or 0 for an empty grid (last Gnr 4 gives 5); id
    ''' "-1" marks an unsaved row in both grids.
    ''' </summary>
    Private Sub New_leaveTextFiels() Handles GB2.Leave

        If AdminId1 = 0 Then
            Dim tmp As Integer = 0
            If Printdgv1.Rows.Count > 0 Then tmp = CInt(Printdgv1.Rows(Printdgv1.Rows.Count - 1).Cells("Gnr").Value) + 1
            Printdgv1.Rows.Add("-1", Navn.Text, tmp)
            Printdgv1.Rows(Printdgv1.Rows.Count - 1).Cells(1).Selected = True

            Printdgv2.Rows.Add("-1", Navn.Text, tmp)
            Printdgv2.Rows(Printdgv2.Rows.Count - 1).Cells(1).Selected = True
            ' AntalRows is the bound the Down button checks against.
            AntalRows += 1
            ' Setting -1 stops later leaves of GB2 from adding another row.
            AdminId1 = -1
            ImportFunktion_CheckedChanged()
        End If

    End Sub

    Private Sub Naste2_Click(sender As Object, e As EventArgs) Handles Naste2.Click
        ' Only an existing record (positive AdminId1) renames the current rows, and the "* "
        ' prefix is added when ImportFunktion is checked.
        If AdminId1 > 0 Then
            If ImportFunktion.Checked Then
                Printdgv1.CurrentRow.Cells("Navn").Value = "* " & Navn.Text
                Printdgv2.CurrentRow.Cells("Navn").Value = "* " & Navn.Text
            Else
                Printdgv1.CurrentRow.Cells("Navn").Value = Navn.Text
                Printdgv2.CurrentRow.Cells("Navn").Value = Navn.Text

            End If
        End If
        ' Renaming happens before validation, so it sticks even when Tjek reports errors.
        Dim tmp = Tjek()
        If tmp <> "" Then
            MsgBox(tmp) : Exit Sub
        End If
        Me.TabControl1.SelectedIndex += 1
    End Sub

    Private Sub Button9Back_Click(sender As Object, e As EventArgs) Handles Button10.Click, Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click, Button16.Click, Button17.Click, Button20.Click, Button9.Click
        Me.TabControl1.SelectedIndex -= 1

    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button91.Click, Button5.Click, Button4.Click, Button3.Click, Button21.Click, Button2.Click, Button8.Click, Button7.Click, Button6.Click
        Dim tmp = Tjek()
        If tmp <> "" Then
            MsgBox(tmp) : Exit Sub
        End If
        Me.TabControl1.SelectedIndex += 1
    End Sub
    ''' <summary>
    ''' Gathers every error message, each ending in CRLF; an empty result means valid. When AdminId1
    ''' is 0, only the name and date checks run.
    ''' </summary>
    Private Function Tjek()
        Dim E As String = ""
        If Navn.Text = "" Then E &= "Ressourcen skal tildeles et 'Navn'" & vbCrLf
        If datefra.Value >= datetil.Value Then E &= "Slut dato skal ligge efter start dato for ressourcen " & vbCrLf
        If AdminId1 = 0 Then Return E
        If ImportFunktion.Checked = False Then

            If dgvCombo.Text = "" Or dgvCombo.Text = "Vælg" Then E &= "Der skal vælges en kategori " & vbCrLf
            If dgvCombo.Text = "Alm. tj." Then
                ' A time must be exactly 5 characters and numeric once colons are removed, e.g.
                ' "07:00".
                If Not IsNumeric(Tid1.Text.Replace(":", "")) Or Tid1.Text.Length <> 5 Then E &= "Fejl i tid 'Fra' (eks '07:00') " & vbCrLf
                If Not IsNumeric(Tid2.Text.Replace(":", "")) Or Tid2.Text.Length <> 5 Then E &= "Fejl i tid 'Til' (eks '15:00') " & vbCrLf
            End If
            ' Codes are not required when Kodebox is disabled or the category is Syg, Fravær or
            ' Møder.
            If mtt.Checked Then
                If Kodebox.Text.Trim = "" Then
                    If Kodebox.Enabled = True Then
                        If dgvCombo.Text <> "Syg" Then
                            If dgvCombo.Text <> "Fravær" Then
                                If dgvCombo.Text <> "Møder" Then
                                    E &= "Der skal være tilknyttet koder, når der er afkrydset 'Import fra lønsystem (MTT)'" & vbCrLf
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            If StatPanel.Enabled And StatRegnAntalEfter.Value = 0 And StatRegnAntalFoer.Value = 0 Then E &= "Ved autofordeling, hvor den skal regne statistik ud, skal et af tallene være højere end 0" & vbCrLf

        Else
            ' Fails when the selected value is an empty string, when nothing is selected, or when
            ' index 0 is chosen.
            If (Not ComboBoxVælgFunktion.SelectedValue Is Nothing AndAlso ComboBoxVælgFunktion.SelectedValue.ToString = "") OrElse (ComboBoxVælgFunktion.SelectedValue Is Nothing OrElse ComboBoxVælgFunktion.SelectedIndex = 0) Then E &= "Ved import af funktion, skal der vælges hvilken funktion der skal importeres." & vbCrLf
        End If

        Return E

    End Function


    ''' <summary>
    ''' Grid clicks and timer ticks also land here, but the method acts only on whichever of Up1 or
    ''' Down1 has focus; Sorter1 picks the grid.
    ''' </summary>
    Private Sub Printdgv_CellContentClick() Handles TimerDec.Tick, TimerInc.Tick, Printdgv1.CellClick, Up1.Click, Down1.Click

        Dim tmp As DataGridView
        If Sorter1.Checked = True Then
            tmp = Printdgv1
        Else
            tmp = Printdgv2
        End If


        If Up1.Focused = True Then
            If tmp.CurrentCellAddress.Y > 0 Then
                ' Swapping column-2 numbers and sorting ascending moves the row; if the current
                ' row holds 7 and the row above holds 6, the current row gets 6 and sorts above.
                Dim currentNr As Integer = CInt(tmp.Rows(tmp.CurrentCellAddress.Y).Cells(2).Value)
                Dim otherNr As Integer = CInt(tmp.Rows(tmp.CurrentCellAddress.Y - 1).Cells(2).Value)
                tmp.Rows(tmp.CurrentCellAddress.Y).Cells(2).Value = otherNr
                tmp.Rows(tmp.CurrentCellAddress.Y - 1).Cells(2).Value = currentNr
                tmp.Sort(tmp.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
                Try
                    ' Keeps up to five rows visible above the current row, and any scrolling error
                    ' is ignored.
                    If tmp.CurrentRow.Index - 5 >= 0 Then tmp.FirstDisplayedScrollingRowIndex = tmp.CurrentRow.Index - 5
                Catch ex As Exception

                End Try

            End If
        End If

        If Down1.Focused = True Then
            ' The bound is AntalRows, not the grid's row count.
            If tmp.CurrentCellAddress.Y < AntalRows - 1 Then

                Dim currentNr As Integer = CInt(tmp.Rows(tmp.CurrentCellAddress.Y).Cells(2).Value)
                Dim otherNr As Integer = CInt(tmp.Rows(tmp.CurrentCellAddress.Y + 1).Cells(2).Value)
                tmp.Rows(tmp.CurrentCellAddress.Y).Cells(2).Value = otherNr
                tmp.Rows(tmp.CurrentCellAddress.Y + 1).Cells(2).Value = currentNr
                tmp.Sort(tmp.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
                Try
                    If tmp.CurrentRow.Index - 5 >= 0 Then tmp.FirstDisplayedScrollingRowIndex = tmp.CurrentRow.Index - 5
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    Private Sub Gem3() Handles Gem2.Click
        ' A Tag of "Luk" closes the form without saving.
        If Gem2.Tag = "Luk" Then Me.Close() : Exit Sub
        gem_Click()
        Me.Close()
    End Sub
End Class
