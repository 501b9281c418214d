' Edits the ordered list of competency-level requirements on the shift selected in ListBox_Vagter,
' and opens a settings dialog. Each handler casts the selected item to FunctionSpec and changes
' its CompetencyLevelRequirements list in memory. It then redraws ListBox_KompetenceNiveau through
' LoadKompetenceNiveauToListBox, and only after that calls SaveControlsToVagt and
' SaveVagterToDatabase. A requirement's list position is its priority: the handlers keep each
' Level equal to its index, so index 0 is level 0 and is shown as "Niveau 1". The shared
' _suppressEvents flag is raised while the list box is rebuilt, and the fallback checkbox handler
' ignores changes while it is set.
Imports NORNETIX.SchedulerModuleV2

Partial Public Class opsatning
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Besides redrawing, this rewrites every requirement's Level from its position, so each caller
    ''' gets levels renumbered as a side effect. When no shift is selected, nothing runs and the old
    ''' items stay in the list box.
    ''' </summary>
    Private Sub LoadKompetenceNiveauToListBox()
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            ' Raised while the list box is cleared and refilled, so handlers that check
            ' _suppressEvents, such as CheckBox_AllowFallback_CheckedChanged, do not save
            ' mid-rebuild.
            _suppressEvents = True
            ListBox_KompetenceNiveau.Items.Clear()

            If vagt.CompetencyLevelRequirements IsNot Nothing Then
                For i As Integer = 0 To vagt.CompetencyLevelRequirements.Count - 1
                    Dim req = vagt.CompetencyLevelRequirements(i)
                    ' Assign level based on index (0 = first/highest priority, 1 = second, etc.)
                    req.Level = i
                    ' The id itself is shown when KompetenceNavne has no name for it. For example,
                    ' a second requirement with an unknown id and a count of 2 appears as "Niveau
                    ' 2: <id> x2".
                    Dim displayText As String = If(SchedulerModuleV2.KompetenceNavne.ContainsKey(req.CompetencyId), SchedulerModuleV2.KompetenceNavne(req.CompetencyId), req.CompetencyId)
                    ListBox_KompetenceNiveau.Items.Add($"Niveau {i + 1}: {displayText} x{req.RequiredCount}")
                Next
            End If

            ' The flag is only lowered inside the selected-shift branch, matching where it was
            ' raised.
            _suppressEvents = False
        End If
    End Sub

    Private Sub Button_TilfoejKompetenceNiveau_Click(sender As Object, e As EventArgs) Handles Button_TilfoejKompetenceNiveau.Click
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)

            ' An empty or missing competency table stops the handler before the dialog opens, so
            ' the requirement list is left unchanged.
            Dim table = LoadKompetencer()
            If table Is Nothing OrElse table.Rows.Count = 0 Then
                MessageBox.Show("Ingen kompetencer fundet for denne plan.", "Ingen kompetencer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The dialog opens with no competency chosen and a count of 1.
            Using dialog As New KompetenceNiveauDialog(table, "", 1)
                If dialog.ShowDialog() = DialogResult.OK Then
                    Dim kompetenceId As String = dialog.SelectedKompetenceId
                    Dim antal As Integer = dialog.SelectedAntal

                    ' A blank id returned with OK is treated like a cancel, and nothing is added.
                    If Not String.IsNullOrWhiteSpace(kompetenceId) Then
                        If vagt.CompetencyLevelRequirements Is Nothing Then
                            vagt.CompetencyLevelRequirements = New List(Of CompetencyLevelRequirement)()
                        End If

                        ' The new level is the current count, which appends it as lowest priority.
                        ' With three existing requirements (levels 0 to 2), it gets level 3 and
                        ' shows as "Niveau 4".
                        Dim req As New CompetencyLevelRequirement(kompetenceId, antal, vagt.CompetencyLevelRequirements.Count)
                        vagt.CompetencyLevelRequirements.Add(req)
                        ' The redraw comes before saving. Both save calls take the shift object as
                        ' it stands after the list change.
                        LoadKompetenceNiveauToListBox()
                        SaveControlsToVagt(vagt)
                        SaveVagterToDatabase()
                    End If
                End If
            End Using
        End If
    End Sub

    Private Sub Button_RedigerKompetenceNiveau_Click(sender As Object, e As EventArgs) Handles Button_RedigerKompetenceNiveau.Click
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing AndAlso ListBox_KompetenceNiveau.SelectedIndex >= 0 Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            ' The list-box index is checked against the requirement list too, since the two are
            ' only kept in step by redrawing.
            If vagt.CompetencyLevelRequirements IsNot Nothing AndAlso ListBox_KompetenceNiveau.SelectedIndex < vagt.CompetencyLevelRequirements.Count Then
                Dim req = vagt.CompetencyLevelRequirements(ListBox_KompetenceNiveau.SelectedIndex)

                Dim table = LoadKompetencer()
                If table Is Nothing OrElse table.Rows.Count = 0 Then
                    MessageBox.Show("Ingen kompetencer fundet for denne plan.", "Ingen kompetencer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' The dialog is prefilled with the selected requirement's current competency and
                ' count.
                Using dialog As New KompetenceNiveauDialog(table, req.CompetencyId, req.RequiredCount)
                    If dialog.ShowDialog() = DialogResult.OK Then
                        Dim kompetenceId As String = dialog.SelectedKompetenceId
                        Dim antal As Integer = dialog.SelectedAntal

                        If Not String.IsNullOrWhiteSpace(kompetenceId) Then
                            ' Only id and count change here. Position and Level stay as they were.
                            req.CompetencyId = kompetenceId
                            req.RequiredCount = antal
                            LoadKompetenceNiveauToListBox()
                            SaveControlsToVagt(vagt)
                            SaveVagterToDatabase()
                        End If
                    End If
                End Using
            End If
        End If
    End Sub

    Private Sub Button_SletKompetenceNiveau_Click(sender As Object, e As EventArgs) Handles Button_SletKompetenceNiveau.Click
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing AndAlso ListBox_KompetenceNiveau.SelectedIndex >= 0 Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            If vagt.CompetencyLevelRequirements IsNot Nothing AndAlso ListBox_KompetenceNiveau.SelectedIndex < vagt.CompetencyLevelRequirements.Count Then
                ' The remaining items shift up, so the loop renumbers them. Removing index 1 from
                ' A,B,C leaves A,C, and C's Level goes from 2 to 1.
                vagt.CompetencyLevelRequirements.RemoveAt(ListBox_KompetenceNiveau.SelectedIndex)
                ' Recalculate levels based on new order (first = highest priority = level 0)
                For i As Integer = 0 To vagt.CompetencyLevelRequirements.Count - 1
                    vagt.CompetencyLevelRequirements(i).Level = i
                Next
                LoadKompetenceNiveauToListBox()
                SaveControlsToVagt(vagt)
                SaveVagterToDatabase()
            End If
        End If
    End Sub

    Private Sub Button_FlytKompetenceOp_Click(sender As Object, e As EventArgs) Handles Button_FlytKompetenceOp.Click
        ' SelectedIndex > 0 keeps the top requirement from moving up. It also rejects -1, which
        ' means nothing is selected.
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing AndAlso ListBox_KompetenceNiveau.SelectedIndex > 0 Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            If vagt.CompetencyLevelRequirements IsNot Nothing Then
                Dim index As Integer = ListBox_KompetenceNiveau.SelectedIndex
                If index > 0 AndAlso index < vagt.CompetencyLevelRequirements.Count Then
                    Dim req = vagt.CompetencyLevelRequirements(index)
                    ' Swaps the selected item with the one above. For index 2, the items at 1 and
                    ' 2 exchange places and get Levels 1 and 2 again, so only those two need
                    ' renumbering.
                    vagt.CompetencyLevelRequirements(index) = vagt.CompetencyLevelRequirements(index - 1)
                    vagt.CompetencyLevelRequirements(index - 1) = req
                    ' Recalculate levels based on new order
                    vagt.CompetencyLevelRequirements(index).Level = index
                    vagt.CompetencyLevelRequirements(index - 1).Level = index - 1
                    LoadKompetenceNiveauToListBox()
                    ' The redraw clears the list-box items, so the moved item is reselected at its
                    ' new position. This lets repeated clicks keep moving it.
                    ListBox_KompetenceNiveau.SelectedIndex = index - 1
                    SaveControlsToVagt(vagt)
                    SaveVagterToDatabase()
                End If
            End If
        End If
    End Sub

    Private Sub Button_FlytKompetenceNed_Click(sender As Object, e As EventArgs) Handles Button_FlytKompetenceNed.Click
        If ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            If vagt.CompetencyLevelRequirements IsNot Nothing Then
                Dim index As Integer = ListBox_KompetenceNiveau.SelectedIndex
                ' Index -1 (no selection) and the last index both fail this test, so the bottom
                ' item cannot move down.
                If index >= 0 AndAlso index < vagt.CompetencyLevelRequirements.Count - 1 Then
                    Dim req = vagt.CompetencyLevelRequirements(index)
                    vagt.CompetencyLevelRequirements(index) = vagt.CompetencyLevelRequirements(index + 1)
                    vagt.CompetencyLevelRequirements(index + 1) = req
                    ' Recalculate levels based on new order
                    vagt.CompetencyLevelRequirements(index).Level = index
                    vagt.CompetencyLevelRequirements(index + 1).Level = index + 1
                    LoadKompetenceNiveauToListBox()
                    ' Reselects the moved item one row lower after the redraw.
                    ListBox_KompetenceNiveau.SelectedIndex = index + 1
                    SaveControlsToVagt(vagt)
                    SaveVagterToDatabase()
                End If
            End If
        End If
    End Sub

    Private Sub CheckBox_AllowFallback_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_AllowFallback.CheckedChanged
        ' Changes while _suppressEvents is set come from code filling the controls, not the user,
        ' so they are not saved.
        If Not _suppressEvents AndAlso ListBox_Vagter.SelectedIndex >= 0 AndAlso ListBox_Vagter.SelectedItem IsNot Nothing Then
            Dim vagt As FunctionSpec = DirectCast(ListBox_Vagter.SelectedItem, FunctionSpec)
            SaveControlsToVagt(vagt)
            SaveVagterToDatabase()
        End If
    End Sub

    Private Sub Button_Indstillinger_Click(sender As Object, e As EventArgs) Handles Button_Indstillinger.Click
        ' Only OK replaces SchedulerModuleV2.CurrentSettings with the dialog's Settings.
        ' Cancelling keeps the previous settings.
        Using frm As New frmAutoroasterSettings(ParameterGrouddata.Lokalnogle, Plannr, SchedulerModuleV2.CurrentSettings)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                SchedulerModuleV2.CurrentSettings = frm.Settings
            End If
        End Using
    End Sub

End Class
