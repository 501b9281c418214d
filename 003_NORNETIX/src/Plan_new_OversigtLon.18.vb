Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Public Shared StregdagEfterVagt As String
    Public Shared NonCodesWeekendsHolydays As String
    Public Shared PlanAfdCode As String

#Region "mytimegrid"
    Private Sub MTTKoderRetteDGV_KeyDown(sender As Object, e As KeyEventArgs) Handles MTTKoderRetteDGV.KeyDown
        MTTKoderRetteDGV.EditMode = DataGridViewEditMode.EditOnEnter
        If e.KeyCode = Keys.Tab AndAlso Me.MTTKoderRetteDGV.CurrentCell IsNot Nothing Then
            Dim CurrentColumn As Integer = MTTKoderRetteDGV.CurrentCell.ColumnIndex
            Dim CurrentRow As Integer = MTTKoderRetteDGV.CurrentCell.RowIndex
            If Not e.Shift Then
                e.Handled = True
                e.SuppressKeyPress = True
                If CurrentColumn < 7 Then
                    If CurrentColumn + 2 < MTTKoderRetteDGV.Columns.Count Then
                        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow).Cells(5)
                    ElseIf CurrentRow + 1 < MTTKoderRetteDGV.Rows.Count Then
                        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow + 1).Cells(0)
                    End If
                End If
            End If
            If e.Shift Then
                e.Handled = True
                e.SuppressKeyPress = True
                MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow).Cells(CurrentColumn - 1)
            End If
            If CurrentColumn = 7 AndAlso Not e.Shift Then
                e.Handled = True
                e.SuppressKeyPress = True
                If CurrentRow + 1 < MTTKoderRetteDGV.Rows.Count Then
                    MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow + 1).Cells(1)
                End If
            End If
        End If
    End Sub
#End Region
    Private Sub DataGridViewProject_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridViewProject.CellMouseClick
    End Sub
    Private Sub DataGridViewProject_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewProject.CellClick
        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCell.RowIndex).Cells(6).Value = DataGridViewProject.Rows(e.RowIndex).Cells(0).Value
    End Sub
    Private Sub DataGridViewProject_Click(sender As Object, e As EventArgs) Handles DataGridViewProject.Click
    End Sub
    Private Sub DataGridViewProject_Enter(sender As Object, e As EventArgs) Handles DataGridViewProject.Enter
    End Sub

    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        If Logon_user IsNot Nothing Then
            If InStr(Logon_user.Super, "-" & Plannr & "-") <> 0 Then
                Dim hti As DataGridView.HitTestInfo
                hti = DataGridView1.HitTest(e.X, e.Y)
                Dim ColIndex As Integer = hti.ColumnIndex
                Dim RowIndex As Integer = hti.RowIndex
                If ColIndex = -1 AndAlso RowIndex > -1 AndAlso e.Button = MouseButtons.Right Then
                    contextMenuForColumn1.items.clear()
                    Dim txt As String = "Rediger data (" & Id1toID(DataGridView1.Rows(RowIndex).HeaderCell.Tag, "") & ")"
                    Dim icon1 = Image.FromFile(Application.StartupPath & "\Resources\person.jpg")
                    Dim NewFunction1 As New ToolStripMenuItem(txt, icon1, AddressOf RedigerPersonale)
                    NewFunction1.Tag = DataGridView1.Rows(RowIndex).HeaderCell.Tag
                    contextMenuForColumn1.Items.Add(NewFunction1)
                    contextMenuForColumn1.Items.Add("-")
                    Dim NewFunction2 As New ToolStripMenuItem("Avancerede optællinger...")
                    AddHandler NewFunction2.Click, Sub() RedigerOptalling()
                    contextMenuForColumn1.Items.Add(NewFunction2)
                    Dim c_x As Integer = MousePosition.X - Me.Left
                    Dim c_y As Integer = MousePosition.Y - 50 - Me.Top
                    contextMenuForColumn1.Show(Me, New Point(c_x, c_y))
                    contextMenuForColumn1.refresh()
                End If
                If ClosedUgeplan AndAlso ColIndex > -1 AndAlso RowIndex = -1 AndAlso e.Button = MouseButtons.Right Then
                    contextMenuForColumn1.items.clear()
                    Dim GodkendtVar As String = ""
                    Dim ugeDs As DataSet = SQL_con("SELECT TOP (1) Godkendt FROM Ugeplan where Dato = " & datotodate(FindFirstDateInWeek(datetodato(DataGridView1.Columns(ColIndex).Tag, ""))) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "  ", "Ugeplan", "plan_new Load", Nothing, False, True, "", "")
                    If ugeDs.Tables(0).Rows(0)("Godkendt").ToString <> "" Then GodkendtVar = ugeDs.Tables(0).Rows(0)("Godkendt").ToString
                    Dim Text = "Offentliggør uge..."
                    If GodkendtVar <> "" Then Text = "Træk ugen tilbage..."
                    Dim NewFunction As New ToolStripMenuItem(Text)
                    AddHandler NewFunction.Click, AddressOf Offentliggoruge
                    NewFunction.Tag = DataGridView1.Columns(ColIndex).Tag
                    contextMenuForColumn1.Items.Add(NewFunction)
                    Dim c_x As Integer = MousePosition.X - Me.Left
                    Dim c_y As Integer = MousePosition.Y - 50 - Me.Top
                    contextMenuForColumn1.Show(Me, New Point(c_x, c_y))
                    contextMenuForColumn1.refresh()
                End If
            End If
        End If
    End Sub
    Private Sub RedigerPersonale(sender As System.Object, e As System.EventArgs)
        Dim RedigerData As New NORNETIX.RedigerData
        RedigerData.Tag = sender.tag
        RedigerData.Plannr = Plannr
        RedigerData.ShowDialog(Me)
        CountDiffHoursUI.UpdateSaldi(CountSaldi, Plannr, RedigerData.RedigerePersoner)
        Plan_funk.Alle_Users = New All_Users(True)
        Update_DGV(Plannr)
        If Plan_new.Created AndAlso Plan_new.plannr = Plannr Then
            Plan_new.LoadFunkNamesData()
            Plan_new.Plan_udfyld("")
        End If
    End Sub

    Private Sub RedigerOptalling()
        Dim RunRegionSaveSystemWishPlace As New Plan_Count_PeopleUI
        RunRegionSaveSystemWishPlace.Plannr = Plannr
        RunRegionSaveSystemWishPlace.ClosedUgeplan = ClosedUgeplan
        RunRegionSaveSystemWishPlace.ShowDialog(Me)
        Dim StrPlanOversigtCount As String = _
             "Select * from PlanOversigtCount where Pages like '%Oversigt%' and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & " Order by OrderBy"
        PlanOversigtCountds3 = SQL_con(StrPlanOversigtCount, "Count", "Plan_new_Oversigt Plan_new_Oversigt_Load_first", Nothing, False, True, "", "")
        If Plan_new.Created AndAlso Plan_new.plannr = Plannr Then
            StrPlanOversigtCount = _
            "Select * from PlanOversigtCount where Pages  like '%Ugeplan%' and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & " Order by OrderBy"
            Plan_new.PlanOversigtCountds3 = SQL_con(StrPlanOversigtCount, "Count", "Plan_new_Oversigt Plan_new_Oversigt_Load_first", Nothing, False, True, "", "")
            Plan_new.Plan_udfyld("")
        End If
        If Plan_Wish_Planner_Overview.Created AndAlso Plan_Wish_Planner.plannr = Plannr Then
            Plan_Wish_Planner_Overview.Plan_Wish_Planner_Overview_Load()
        End If
        Plan_new_Oversigt_Load(True, 0, False, True)

    End Sub
    Private Sub GodkendLønToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GodkendTilLønToolStripMenuItem1.Click
        LonV1.AfdCode = PlanAfdCode
        LonV1.Plannr = Plannr
        LonV1.Show()
    End Sub

    Private Sub VagtkoderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagtkoderToolStripMenuItem.Click
        Dim Vagtkoder2 As New Vagtkoder
        Vagtkoder2.Plannr = Plannr
        Vagtkoder2.ShowDialog(Me)
    End Sub

    Private Sub ProjektNrAdminToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProjektNrAdminToolStripMenuItem.Click
        Dim Projektnr2 As New Projektnr
        Projektnr2.Plannr = Plannr
        Projektnr2.ShowDialog(Me)
    End Sub

    Private Sub NormperiodeOpgørelseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormperiodeOpgørelseToolStripMenuItem.Click
        Dim NormOversigt As New NormOversigt
        NormOversigt.Ugedato = DataGridView1.Columns(0).Tag
        NormOversigt.Plannr = Plannr
        NormOversigt.NormParameter = NormParameter
        NormOversigt.NormTimerAdminDS = NormTimerAdminDS
        NormOversigt.ShowDialog(Me)
    End Sub

    Private Sub RapporterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RapporterToolStripMenuItem.Click
        Dim Rapporter As New Rapporter
        Rapporter.AfdCode = PlanAfdCode
        Rapporter.Plannr = Plannr
        Rapporter.Text1 = Text
        Rapporter.ShowDialog(Me)
    End Sub

    Private Sub PersonUpdateFromSDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PersonUpdateFromSDToolStripMenuItem.Click
        Dim PlanDs As New DataSet
        PlanDs = SQL_con("SELECT Inst,Afdcode FROM [plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and id = " & Plannr, "Plan", "", Nothing, False, True, "", "")
        ConnectPersonWithImport.AfsCodes = PlanDs.Tables("Plan").Rows(0)("AfdCode").ToString
        Dim ConnectPersonWithImportform As New ConnectPersonWithImport
        ConnectPersonWithImportform.Plannr = Plannr
        ConnectPersonWithImportform.AfsCodes = PlanDs.Tables("Plan").Rows(0)("AfdCode").ToString
        ConnectPersonWithImportform.Inst = PlanDs.Tables("Plan").Rows(0)("Inst").ToString
        If PlanDs.Tables("Plan").Rows(0)("Inst").ToString = "" Then ConnectPersonWithImportform.Inst = ParameterGrouddata.Inst
        If ConnectPersonWithImportform.Inst <> "" OrElse ConnectPersonWithImportform.AfsCodes <> "" Then
            ConnectPersonWithImportform.ShowDialog(Me)
            Me.Cursor = Cursors.WaitCursor
            Alle_Users = New All_Users(True)
            LoadGrounddataPlan(Me)
            If Plan_new.Created AndAlso Plan_new.plannr = Plannr Then Plan_new.Plan_udfyld("")
            Update_DGV(Plannr)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub OverføreNormtimerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OverføreNormtimerToolStripMenuItem.Click
        Dim OverfoorenormerUI As New OverForeNorm
        OverfoorenormerUI.Plannr = Plannr
        OverfoorenormerUI.Dato = datetodato(DataGridView1.Columns(0).Tag, "")
        OverfoorenormerUI.NormParameter = NormParameter
        OverfoorenormerUI.Ugedato = DataGridView1.Columns(0).Tag
        OverfoorenormerUI.Ugedato2 = datotodate(OverfoorenormerUI.Dato.AddDays(6))
        OverfoorenormerUI.ShowDialog(Me)
        Normtimer(True, 0, "0", True)
    End Sub

    Private Sub UdrulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdrulToolStripMenuItem.Click
        UdrulUserPlaner.Close()
        Dim UdrulUserPlaner2 As New UdrulUserPlaner
        UdrulUserPlaner.PlanType = "NorneTix"
        UdrulUserPlaner.Plannr = Plannr
        UdrulUserPlaner2.ShowDialog(Me)
        Update_DGV(Plannr)
    End Sub

    Private Sub RedigerRulleplanerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedigerRulleplanerToolStripMenuItem.Click
        Dim Udrul_Admin2 As New Udrul_Admin
        Udrul_Admin.PlanType = "NorneTix"
        Udrul_Admin.Plannr = Plannr
        Udrul_Admin.NonCodesWeekendsHolydays = NonCodesWeekendsHolydays
        Udrul_Admin.StregdagEfterVagt = StregdagEfterVagt
        Udrul_Admin.ShowCodeAndPay = ShowCodeAndPay
        Udrul_Admin2.ShowDialog(Me)
    End Sub

    Private Sub UdrulLukkeperioderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdrulLukkeperioderToolStripMenuItem.Click
        Dim UdrulLukkePerioder2 As New UdrulLukkePerioder
        UdrulLukkePerioder.Plannr = Plannr
        UdrulLukkePerioder2.ShowDialog(Me)
        Update_DGV(Plannr)
    End Sub

    Private Sub VagtsedlerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VagtsedlerToolStripMenuItem.Click
        Dim Vagtsedler2 As New Vagtsedler
        Vagtsedler2.Plannr = Plannr
        Vagtsedler2.ShowDialog(Me)
        If Plan_new.Created AndAlso Plan_new.plannr = Plannr Then
            Plan_new.OK.PerformClick()
            LoadGrounddataPlan(Plan_new)
        End If
        Update_DGV(Plannr)
    End Sub

    Private Sub NormPerioderAdminToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NormPerioderAdminToolStripMenuItem.Click
        Dim NormPerioder3 As New NormPerioderV2
        NormPerioder3.Plannr = Plannr
        NormPerioder3.ShowDialog(Me)
        Plan_funk.Alle_Users = New All_Users(True)
        Update_DGV(Plannr)
    End Sub

    Private Sub ForespørgselOmFrihedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForespørgselOmFrihedToolStripMenuItem.Click
        OpretPanelFOF()
    End Sub

    Private Sub RedigerDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RedigerDataToolStripMenuItem.Click
        Dim RedigerData As New NORNETIX.RedigerData
        RedigerData.Plannr = Plannr
        RedigerData.ShowDialog(Me)
        Plan_funk.Alle_Users = New All_Users(True)
        CountDiffHoursUI.UpdateSaldi(CountSaldi, Plannr, RedigerData.RedigerePersoner)
        Update_DGV(Plannr)
    End Sub

    Private Sub OpretFiktivMedarbejderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpretFiktivMedarbejderToolStripMenuItem.Click
        Dim OpretNyPerson = New NORNETIX.Opret_ny_person
        OpretNyPerson.ShowDialog(Me)
        Dim NewId1 As Integer = Opret_ny_person.tilknyt_Id1
        If NewId1 = -1 Then Exit Sub
        Dim RedigerData As New RedigerData
        RedigerData.Plannr = Plannr
        RedigerData.Tag = NewId1
        RedigerData.andring = True
        RedigerData.Anuller.Enabled = False
        RedigerData.Nyoprettet = True
        RedigerData.ShowDialog(Me)
        Plan_funk.Alle_Users = New All_Users(True)
        Update_DGV(Plannr)
    End Sub

    Private Sub Offentliggoruge(sender As Object, e As System.EventArgs)
        Dim godkendt = ""
        If InStr(Logon_user.Super, "-" & Plannr & "-") <> 0 Then
            Dim ugedato As Integer = datotodate(FindFirstDateInWeek(datetodato(sender.tag, "")))
            Dim aktcol As Integer = 0
            For m As Integer = 0 To DataGridView1.ColumnCount - 1
                If DataGridView1.Columns(m).Tag = ugedato Then
                    aktcol = m
                End If
            Next
            Dim Html As String = SkrivUgeHtml_NewOversigt(ugedato, DataGridView1, aktcol)
            Dim ugeDs As DataSet = SQL_con("SELECT TOP (1) Godkendt FROM Ugeplan where Dato = " & datotodate(FindFirstDateInWeek(datetodato(ugedato, ""))) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "  ", "Ugeplan", "plan_new Load", Nothing, False, True, "", "")
            If ugeDs.Tables(0).Rows(0)("Godkendt").ToString <> "" Then godkendt = ugeDs.Tables(0).Rows(0)("Godkendt").ToString
            If godkendt = "" Then
                Dim ln = Len(Logon_user.Navn.ToString)
                If ln > 25 Then ln = 25
                godkendt = "Frigivet af: " & Logon_user.Navn.Replace("'", "´").ToString.Substring(0, ln) & " " & DateTime.Now.ToShortDateString
                SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES('" & ParameterGrouddata.Lokalnogle & "','" & Plannr & "','" & DateTime.Now & "','" & ugedato & "','" & Logon_user.Id1 & "','True','" & Html.ToString.Replace(Chr(34), "").Replace("'", "") & "','" & Html.ToString.Replace("'", "").Replace("'", "") & "')", "", Nothing, True, "")

                Me.Cursor = Cursors.WaitCursor
                Dim ids As String = ""
                For k As Integer = 0 To DataGridView1.RowCount - 1 Step 3
                    ids += (DataGridView1.Rows(k).HeaderCell.Tag & ",")
                Next
                WeekNorm.WeekNormSave(Me, ids, ugedato, datotodate(datetodato(ugedato, "").AddDays(6)), NormParameter, Plannr, False)
                Me.Cursor = Cursors.Default
            Else
                godkendt = ""
                SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES('" & ParameterGrouddata.Lokalnogle & "','" & Plannr & "','" & DateTime.Now & "','" & ugedato & "','" & Logon_user.Id1 & "','False','" & Html.ToString.Replace(Chr(34), "").Replace("'", "") & "','" & Html.ToString.Replace("'", "").Replace("'", "") & "')", "", Nothing, True, "")
            End If
            SQL_command("Update Ugeplan Set Godkendt = '" & godkendt & "' where Dato = " & ugedato & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr, "godkend plan", Nothing, True, "")
            Update_DGV(Plannr)
        End If
    End Sub

    Private Sub GenereltToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenereltToolStripMenuItem.Click
        Dim AdminrumOversigt2 As New AdminrumOversigt()
        AdminrumOversigt2.ShowDialog(Me)
        LoadGrounddataPlan(Me)
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
    End Sub
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Dim currentSelectedRow As Integer = -1
        If DataGridView1.SelectedRows.Count > 0 Then
            currentSelectedRow = DataGridView1.SelectedRows(0).Index
        ElseIf DataGridView1.CurrentCell IsNot Nothing Then
            Exit Sub
        End If
        If _previousSelectedRow >= 0 AndAlso _previousSelectedRow <> currentSelectedRow Then
            If _previousSelectedRow < DataGridView1.RowCount AndAlso DataGridView1.GetRowDisplayRectangle(_previousSelectedRow, True) <> Rectangle.Empty Then
                System.Threading.Thread.Sleep(100)
                DataGridView1.Rows(_previousSelectedRow).Height += 1
                DataGridView1.Rows(_previousSelectedRow).Height -= 1
            End If
        End If
        _previousSelectedRow = currentSelectedRow

    End Sub
    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem.Click
        Dim Plan_Personlig3 As New Plan_Personlig
        Plan_Personlig3.Owner = Me
        Plan_Personlig3.Tag = Plannr
        Plan_Personlig3.Show()
    End Sub

End Class
