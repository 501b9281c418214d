' Shows one plan as a day grid: each column is a day whose Tag holds the date number, each
' employee has three rows (function line, code line with header Chr(255), request line), and
' DataGridView2 below holds count rows for the same days. Form Load reads the plan and its count
' rows, then Plan_new_Oversigt_Load builds columns (OpretCol), rows and per-cell arrays
' (Update_DGV) and fills them, with LoadPage blocking re-entry. Right and double clicks open
' Panel1 for functions or Panel2 for codes. RetRow and RetCol carry the edited cell between the
' panels, and saves reach the Ugeplan table through GemFunktioner and GemKoder.
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form; handed on to Udrul_Admin together with
    ''' NonCodesWeekendsHolydays when the roll-out plans are edited.
    ''' </summary>
    Public Shared StregdagEfterVagt As String
    Public Shared NonCodesWeekendsHolydays As String
    ''' <summary>
    ''' Shared department code handed to LonV1 and Rapporter as their AfdCode.
    ''' </summary>
    Public Shared PlanAfdCode As String

#Region "mytimegrid"
    ''' <summary>
    ''' Takes over Tab and Shift+Tab in the code editing grid so the cursor walks the visible
    ''' columns of a line and then wraps to the next line; other keys only set the edit mode and
    ''' then pass on to the grid.
    ''' </summary>
    Private Sub MTTKoderRetteDGV_KeyDown(sender As Object, e As KeyEventArgs) Handles MTTKoderRetteDGV.KeyDown
        ' Set on every key press so the cell the cursor lands on opens its editor at once, without
        ' a second key or click.
        MTTKoderRetteDGV.EditMode = DataGridViewEditMode.EditOnEnter
        If e.KeyCode = Keys.Tab AndAlso Me.MTTKoderRetteDGV.CurrentCell IsNot Nothing Then
            Dim CurrentColumn As Integer = MTTKoderRetteDGV.CurrentCell.ColumnIndex
            Dim CurrentRow As Integer = MTTKoderRetteDGV.CurrentCell.RowIndex
            If Not e.Shift Then
                e.Handled = True
                e.SuppressKeyPress = True
                ' Columns 0 to 6 move right here and column 7 is handled further down. From a
                ' column past 7 the key is already marked handled, so Tab does nothing there.
                If CurrentColumn < 7 Then
                    ' Moving right needs at least two columns to the right. With 8 columns, column
                    ' 5 moves on because 5 + 2 = 7 < 8, while column 6 gives 8, which is not below
                    ' 8, so the cursor goes to column 0 of the next line.
                    If CurrentColumn + 2 < MTTKoderRetteDGV.Columns.Count Then
                        ' The hidden Forklaring column is stepped over.
                        Dim NaesteKolonne As Integer = CurrentColumn + 1
                        ' Only a single hidden column is stepped over; a second hidden column next
                        ' to it would still receive the cursor.
                        If Not MTTKoderRetteDGV.Columns(NaesteKolonne).Visible Then NaesteKolonne += 1
                        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow).Cells(NaesteKolonne)
                    ElseIf CurrentRow + 1 < MTTKoderRetteDGV.Rows.Count Then
                        ' On the last line there is no next line, so the cursor stays where it is.
                        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow + 1).Cells(0)
                    End If
                End If
            End If
            If e.Shift Then
                e.Handled = True
                e.SuppressKeyPress = True
                ' Hidden columns (ID, Forklaring) are stepped over; the first shown column stays.
                Dim ForrigeKolonne As Integer = CurrentColumn - 1
                ' If the column to the left is hidden, the search goes one further left; with
                ' column 0 hidden and the cursor in column 1, ForrigeKolonne ends at -1.
                If ForrigeKolonne > -1 AndAlso Not MTTKoderRetteDGV.Columns(ForrigeKolonne).Visible Then ForrigeKolonne -= 1
                ' Moving only when the found column is valid and shown means Shift+Tab in the
                ' first shown column leaves the cursor in place.
                If ForrigeKolonne > -1 AndAlso MTTKoderRetteDGV.Columns(ForrigeKolonne).Visible Then
                    MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(CurrentRow).Cells(ForrigeKolonne)
                End If
            End If
            ' Column 7 is the last stop of a line: Tab goes to column 1 of the next line, not
            ' column 0 as the wrap above does, and stays put on the last line.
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
    ''' <summary>
    ''' Clicking a project copies its first cell into column 6 of the line being edited in Panel2,
    ''' so a project can be picked instead of typed.
    ''' </summary>
    Private Sub DataGridViewProject_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewProject.CellClick
        ' A header click has RowIndex -1, and without a current line in the code grid there is
        ' nothing to receive the value.
        If e.RowIndex < 0 OrElse MTTKoderRetteDGV.CurrentCell Is Nothing Then Exit Sub
        MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.CurrentCell.RowIndex).Cells(6).Value = DataGridViewProject.Rows(e.RowIndex).Cells(0).Value
    End Sub
    Private Sub DataGridViewProject_Click(sender As Object, e As EventArgs) Handles DataGridViewProject.Click
    End Sub
    Private Sub DataGridViewProject_Enter(sender As Object, e As EventArgs) Handles DataGridViewProject.Enter
    End Sub

    ''' <summary>
    ''' Right clicks on the headers of the main grid: a row header gives the employee menu, a column
    ''' header gives week publishing. Both are offered only to a planner of this plan.
    ''' </summary>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        If Logon_user IsNot Nothing Then
            ' Super lists the plans a user may plan, each number framed by dashes, so plan 12
            ' matches "-12-" and is not found inside "-112-".
            If InStr(Logon_user.Super, "-" & Plannr & "-") <> 0 Then
                Dim hti As DataGridView.HitTestInfo
                ' HitTest gives ColumnIndex -1 over a row header and RowIndex -1 over a column
                ' header; the two tests below tell these apart.
                hti = DataGridView1.HitTest(e.X, e.Y)
                Dim ColIndex As Integer = hti.ColumnIndex
                Dim RowIndex As Integer = hti.RowIndex
                If ColIndex = -1 AndAlso RowIndex > -1 AndAlso e.Button = MouseButtons.Right Then
                    ' Images of the previous menu are released before its items are cleared, as
                    ' Image.FromFile keeps the image file open until the image is disposed.
                    DisposeMenuImages()
                    contextMenuForColumn1.items.clear()
                    ' The row header Tag is the employee's Id1, put there by Update_DGV for all
                    ' three rows of an employee.
                    Dim txt As String = "Rediger data (" & Id1toID(DataGridView1.Rows(RowIndex).HeaderCell.Tag, "") & ")"
                    Dim icon1 = Image.FromFile(Application.StartupPath & "/Resources/person.jpg")
                    Dim NewFunction1 As New ToolStripMenuItem(txt, icon1, AddressOf RedigerPersonale)
                    ' RedigerPersonale reads the Id1 back from this Tag through its sender, so the
                    ' handler needs no other state.
                    NewFunction1.Tag = DataGridView1.Rows(RowIndex).HeaderCell.Tag
                    contextMenuForColumn1.Items.Add(NewFunction1)
                    contextMenuForColumn1.Items.Add("-")
                    Dim NewFunction2 As New ToolStripMenuItem("Avancerede optællinger...")
                    AddHandler NewFunction2.Click, Sub() RedigerOptalling()
                    contextMenuForColumn1.Items.Add(NewFunction2)
                    ' Screen position made relative to the form by subtracting its Left and Top,
                    ' with 50 pixels more taken off the height.
                    Dim c_x As Integer = MousePosition.X - Me.Left
                    Dim c_y As Integer = MousePosition.Y - 50 - Me.Top
                    contextMenuForColumn1.Show(Me, New Point(c_x, c_y))
                    contextMenuForColumn1.refresh()
                End If
                ' Week publishing is offered only while ClosedUgeplan is set and the click is on a
                ' column header.
                If ClosedUgeplan AndAlso ColIndex > -1 AndAlso RowIndex = -1 AndAlso e.Button = MouseButtons.Right Then
                    DisposeMenuImages()
                    contextMenuForColumn1.items.clear()
                    Dim GodkendtVar As String = ""
                    ' The column Tag goes from date number to date, to the first day of its week
                    ' and back to a number, so any day of a week finds that week's Ugeplan row and
                    ' its Godkendt text.
                    Dim ugeDs As DataSet = SQL_con("SELECT TOP (1) Godkendt FROM Ugeplan where Dato = " & datotodate(FindFirstDateInWeek(datetodato(DataGridView1.Columns(ColIndex).Tag, ""))) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "  ", "Ugeplan", "plan_new Load", Nothing, False, True, "", "")
                    If ugeDs.Tables(0).Rows(0)("Godkendt").ToString <> "" Then GodkendtVar = ugeDs.Tables(0).Rows(0)("Godkendt").ToString
                    Dim Text = "Offentliggør uge..."
                    ' A non-empty Godkendt means the week is published, so the menu offers
                    ' withdrawal; Offentliggoruge makes the same test again and toggles the state.
                    If GodkendtVar <> "" Then Text = "Træk ugen tilbage..."
                    Dim NewFunction As New ToolStripMenuItem(Text)
                    AddHandler NewFunction.Click, AddressOf Offentliggoruge
                    ' The clicked day travels in the item Tag; Offentliggoruge reduces it to the
                    ' week start itself.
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
    ''' <summary>
    ''' Each image is detached from its item before it is disposed, so no item is left holding a
    ''' disposed image when it paints.
    ''' </summary>
    Private Sub DisposeMenuImages()
        For Each itm As ToolStripItem In contextMenuForColumn1.Items
            If itm.Image IsNot Nothing Then
                Dim img As Image = itm.Image
                itm.Image = Nothing
                img.Dispose()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Edits one employee from the row header menu. The balances (saldi) of the persons changed in
    ''' the dialog are recounted first, then the employee data is rebuilt with a new All_Users, then
    ''' the rows, and Plan_new is reloaded only when it is open on the same plan.
    ''' </summary>
    Private Sub RedigerPersonale(sender As System.Object, e As System.EventArgs)
        Dim RedigerData As New NORNETIX.RedigerData
        RedigerData.Tag = sender.tag
        RedigerData.Plannr = Plannr
        RedigerData.ShowDialog(Me)
        ' RedigerePersoner is read after ShowDialog returns, so it holds the persons changed while
        ' the dialog was open.
        CountDiffHoursUI.UpdateSaldi(CountSaldi, Plannr, RedigerData.RedigerePersoner)
        Plan_funk.Alle_Users = New All_Users(True)
        Update_DGV(Plannr)
        If Plan_new.Created AndAlso Plan_new.plannr = Plannr Then
            Plan_new.LoadFunkNamesData()
            Plan_new.Plan_udfyld("")
        End If
    End Sub

    ''' <summary>
    ''' After the count settings dialog, both count queries are rerun: this window takes the rows
    ''' whose Pages contain Oversigt, Plan_new the ones with Ugeplan. Open windows of the same plan
    ''' are refreshed before this view reloads.
    ''' </summary>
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
        ' The view reloads last so its count grid is built from the PlanOversigtCountds3 just
        ' read.
        Plan_new_Oversigt_Load(True, 0, False, True)

    End Sub
    ''' <summary>
    ''' LonV1 is shown without a dialog loop, so this window stays usable while it is open.
    ''' </summary>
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
        ' The first shown day is passed as the week date; NormParameter and NormTimerAdminDS are
        ' handed over as this window holds them.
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

    ''' <summary>
    ''' Matches employees with an import, using the plan's institution and department codes. The
    ''' plan row supplies Inst and AfdCode, Inst falls back to ParameterGrouddata.Inst, and the
    ''' dialog opens only when one of the two is non-empty.
    ''' </summary>
    Private Sub PersonUpdateFromSDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PersonUpdateFromSDToolStripMenuItem.Click
        Dim PlanDs As New DataSet
        PlanDs = SQL_con("SELECT Inst,Afdcode FROM [plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and id = " & Plannr, "Plan", "", Nothing, False, True, "", "")
        ' AfsCodes is set both through the class name and on the new form instance below.
        ConnectPersonWithImport.AfsCodes = PlanDs.Tables("Plan").Rows(0)("AfdCode").ToString
        Dim ConnectPersonWithImportform As New ConnectPersonWithImport
        ConnectPersonWithImportform.Plannr = Plannr
        ConnectPersonWithImportform.AfsCodes = PlanDs.Tables("Plan").Rows(0)("AfdCode").ToString
        ConnectPersonWithImportform.Inst = PlanDs.Tables("Plan").Rows(0)("Inst").ToString
        If PlanDs.Tables("Plan").Rows(0)("Inst").ToString = "" Then ConnectPersonWithImportform.Inst = ParameterGrouddata.Inst
        ' With both values empty nothing opens and nothing is reloaded.
        If ConnectPersonWithImportform.Inst <> "" OrElse ConnectPersonWithImportform.AfsCodes <> "" Then
            ConnectPersonWithImportform.ShowDialog(Me)
            ' After the import the employee data, the plan's ground data, Plan_new (if it shows
            ' this plan) and the rows are reloaded in that order, under a wait cursor.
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
        ' Dato is the first shown day and Ugedato2 six days later, so the transfer covers the
        ' first seven shown days.
        OverfoorenormerUI.Dato = datetodato(DataGridView1.Columns(0).Tag, "")
        OverfoorenormerUI.NormParameter = NormParameter
        OverfoorenormerUI.Ugedato = DataGridView1.Columns(0).Tag
        OverfoorenormerUI.Ugedato2 = datotodate(OverfoorenormerUI.Dato.AddDays(6))
        OverfoorenormerUI.ShowDialog(Me)
        ' Norm hours are recounted afterwards, as the transfer can change them.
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

    ''' <summary>
    ''' After the shift sheets dialog, Plan_new on the same plan is refreshed through its OK button
    ''' and gets its ground data reloaded before this window's rows are rebuilt.
    ''' </summary>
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
        ' A new All_Users is made before Update_DGV, so the rebuilt rows reflect the changed norm
        ' periods.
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

    ''' <summary>
    ''' Creates a fictitious employee and then opens RedigerData for it in change mode, marked as
    ''' newly created, with Anuller disabled.
    ''' </summary>
    Private Sub OpretFiktivMedarbejderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpretFiktivMedarbejderToolStripMenuItem.Click
        Dim OpretNyPerson = New NORNETIX.Opret_ny_person
        OpretNyPerson.ShowDialog(Me)
        ' tilknyt_Id1 is read through the class name after the dialog closes; -1 ends here without
        ' opening the data form.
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

    ''' <summary>
    ''' Publishes or withdraws the week of the clicked day. Either way a PlanRelease row is written
    ''' with the week as HTML, the Ugeplan row of the week start gets the new Godkendt text, and the
    ''' rows are rebuilt.
    ''' </summary>
    Private Sub Offentliggoruge(sender As Object, e As System.EventArgs)
        Dim godkendt = ""
        ' Same planner test as the menu that calls this handler.
        If InStr(Logon_user.Super, "-" & Plannr & "-") <> 0 Then
            Dim ugedato As Integer = datotodate(FindFirstDateInWeek(datetodato(sender.tag, "")))
            Dim aktcol As Integer = 0
            ' The loop keeps the last column whose Tag equals the week start; aktcol stays 0 when
            ' the week start is not among the shown days.
            For m As Integer = 0 To DataGridView1.ColumnCount - 1
                If DataGridView1.Columns(m).Tag = ugedato Then
                    aktcol = m
                End If
            Next
            Dim Html As String = SkrivUgeHtml_NewOversigt(ugedato, DataGridView1, aktcol)
            Dim ugeDs As DataSet = SQL_con("SELECT TOP (1) Godkendt FROM Ugeplan where Dato = " & datotodate(FindFirstDateInWeek(datetodato(ugedato, ""))) & " and  Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "  ", "Ugeplan", "plan_new Load", Nothing, False, True, "", "")
            ' The state is read again here rather than taken from the menu text.
            If ugeDs.Tables(0).Rows(0)("Godkendt").ToString <> "" Then godkendt = ugeDs.Tables(0).Rows(0)("Godkendt").ToString
            If godkendt = "" Then
                ' The name is cut to 25 characters: a 30 character name keeps its first 25.
                ' Replacing ' by ´ keeps the length, so the cut length still fits after the
                ' replacement.
                Dim ln = Len(Logon_user.Navn.ToString)
                If ln > 25 Then ln = 25
                godkendt = "Frigivet af: " & Logon_user.Navn.Replace("'", "´").ToString.Substring(0, ln) & " " & DateTime.Now.ToShortDateString
                ' Release True marks publishing. View1 is the HTML without double quotes and
                ' apostrophes, View2 without apostrophes only.
                SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES('" & ParameterGrouddata.Lokalnogle & "','" & Plannr & "','" & DateTime.Now & "','" & ugedato & "','" & Logon_user.Id1 & "','True','" & Html.ToString.Replace(Chr(34), "").Replace("'", "") & "','" & Html.ToString.Replace("'", "").Replace("'", "") & "')", "", Nothing, True, "")

                Me.Cursor = Cursors.WaitCursor
                Dim ids As String = ""
                ' Step 3 from row 0 visits the function line of each employee, so every employee
                ' adds one Id1: four employees give rows 0, 3, 6 and 9 and a list such as
                ' "a,b,c,d," with a trailing comma.
                For k As Integer = 0 To DataGridView1.RowCount - 1 Step 3
                    ids += (DataGridView1.Rows(k).HeaderCell.Tag & ",")
                Next
                ' Norms are saved for the seven days from the week start, only when publishing.
                WeekNorm.WeekNormSave(Me, ids, ugedato, datotodate(datetodato(ugedato, "").AddDays(6)), NormParameter, Plannr, False)
                Me.Cursor = Cursors.Default
            Else
                ' Withdrawing clears the text, which the update below writes back, and logs
                ' Release False.
                godkendt = ""
                SQL_command("INSERT INTO PlanRelease (Lnogle,Aplan,Dat,UgeplanDat,ByUser,Release,View1,View2) VALUES('" & ParameterGrouddata.Lokalnogle & "','" & Plannr & "','" & DateTime.Now & "','" & ugedato & "','" & Logon_user.Id1 & "','False','" & Html.ToString.Replace(Chr(34), "").Replace("'", "") & "','" & Html.ToString.Replace("'", "").Replace("'", "") & "')", "", Nothing, True, "")
            End If
            ' Only the Ugeplan row of the week start carries Godkendt; the menu reads the same
            ' row.
            SQL_command("Update Ugeplan Set Godkendt = '" & godkendt & "' where Dato = " & ugedato & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr, "godkend plan", Nothing, True, "")
            Update_DGV(Plannr)
        End If
    End Sub

    Private Sub GenereltToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenereltToolStripMenuItem.Click
        Dim AdminrumOversigt2 As New AdminrumOversigt()
        AdminrumOversigt2.ShowDialog(Me)
        ' The plan's ground data is reloaded, as the general settings dialog may change it.
        LoadGrounddataPlan(Me)
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
    End Sub
    ''' <summary>
    ''' When the selected row changes, the previously selected row is made to repaint by raising and
    ''' lowering its height by one pixel, which leaves its size unchanged.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Dim currentSelectedRow As Integer = -1
        If DataGridView1.SelectedRows.Count > 0 Then
            ' Only full selected rows count. With a current cell but no selected row the handler
            ' returns, and _previousSelectedRow keeps its value.
            currentSelectedRow = DataGridView1.SelectedRows(0).Index
        ElseIf DataGridView1.CurrentCell IsNot Nothing Then
            Exit Sub
        End If
        If _previousSelectedRow >= 0 AndAlso _previousSelectedRow <> currentSelectedRow Then
            ' The previous row must still exist and be on screen: GetRowDisplayRectangle with
            ' cutOverflow True gives Rectangle.Empty for a row scrolled out of view.
            If _previousSelectedRow < DataGridView1.RowCount AndAlso DataGridView1.GetRowDisplayRectangle(_previousSelectedRow, True) <> Rectangle.Empty Then
                System.Threading.Thread.Sleep(100)
                DataGridView1.Rows(_previousSelectedRow).Height += 1
                DataGridView1.Rows(_previousSelectedRow).Height -= 1
            End If
        End If
        ' With no selected row and no current cell this stores -1, so the next change repaints
        ' nothing.
        _previousSelectedRow = currentSelectedRow

    End Sub
    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem.Click
        Dim Plan_Personlig3 As New Plan_Personlig
        Plan_Personlig3.Owner = Me
        Plan_Personlig3.Tag = Plannr
        Plan_Personlig3.Show()
    End Sub

    Private Sub UpdateStatus(text As String)
        statusLabel.Text = text
    End Sub

    ''' <summary>
    ''' One column per day from Dat: one day in day view, the months in NumericUpDown1 in month
    ''' mode (MD), otherwise the weeks in it. The column Tag holds the date.
    ''' </summary>
    Private Sub OpretCol(Antal As Integer)
        ' Dat is used only when it is a non-empty number; otherwise the first day of the current
        ' week starts the range.
        Dim Fra As Date = If(IsNumeric(Dat) AndAlso Dat <> "", datetodato(Dat, ""), DatoHelper.FindFirstDateInWeek(Today))
        ' Antal below 1 counts as 1. Month mode counts the days to the same day Antal months
        ' later: from the 15th of a 31-day month, Antal 2 gives 31 + 30 = 61 days. Week mode gives
        ' Antal * 7, so 0 or 1 gives 7.
        Dim Dage As Integer = If(VisEnDag.Checked, 1, If(MD.Checked, (Fra.AddMonths(Math.Max(1, Antal)) - Fra).Days, Math.Max(1, Antal) * 7))
        DataGridView1.Columns.Clear()
        DataGridView2.Columns.Clear()
        For i As Integer = 0 To Dage - 1
            Dim d As Date = Fra.AddDays(i)
            ' Column name and Tag are both the date number. The header shows the first two letters
            ' of the weekday and, on a second line, day/month.
            Dim c As Integer = DataGridView1.Columns.Add(datotodate(d), Dagiugen(d.DayOfWeek, False).Substring(0, 2) & vbCrLf & d.Day & "/" & d.Month)
            DataGridView1.Columns(c).Tag = datotodate(d)
            ' The code view (Vagtkoder_Kontering_Load) reads the date from the header's Tag; the
            ' employee view keeps the user who has the day open there.
            If FunktionCheckBox.Checked Then DataGridView1.Columns(c).HeaderCell.Tag = datotodate(d)
            DataGridView1.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            ' DataGridView2 gets the same column names, so count values can be placed by date name
            ' in Plan_new_Oversigt_Load.
            DataGridView2.Columns.Add(datotodate(d), "")
            DataGridView2.Columns(c).Tag = datotodate(d)
        Next
        ' Called after the columns exist so the new columns take the zoom or fit width.
        TrackBar1_Scroll()
    End Sub

    ''' <summary>
    ''' Three rows per employee of the plan in the shown days, sorted by initials, or with
    ''' SorterChecked in the plan's own order (Sorter rækkefølge; staff not in it first): the function
    ''' line, the code line (header Chr(255)) and the request line; their header Tag is the Id1.
    ''' AnsatParameter(row, column, 0) is 1 on days the employee is employed on the plan.
    ''' </summary>
    Public Sub Update_DGV(Plan As String)
        ' The date range comes from the first and last column Tags, so rows cannot be built before
        ' OpretCol.
        If DataGridView1.Columns.Count = 0 Then Exit Sub
        Dim Fra As Integer = DataGridView1.Columns(0).Tag, Til As Integer = DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag
        ' Employees of the plan employed between the first and last shown day, ordered by ID.
        Dim Brugere = All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plan), Fra, Til).OrderBy(Function(u) u.ID).ToList
        If SorterChecked.Checked Then
            ' The saved sort order goes through SortString and becomes a list of Id1s by trimming
            ' and splitting on "|".
            Dim Orden As List(Of String) = CStr(Plan_new_Oversigt_sort.SortString(SQL_conV2("SELECT OversigtSort FROM [Plan] WHERE Lnogle = @Lnogle AND id = @id", "Plan", "Plan_new_OversigtLon Update_DGV", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@id", Val(Plan))}).Tables("Plan").Rows(0)(0).ToString, Plan)).Trim("|"c).Split("|"c).ToList
            ' IndexOf gives -1 for an Id1 not in the list, so those come first; OrderBy is stable,
            ' so ties keep the ID order. With Orden "7|3", Id1 5 ranks -1, Id1 7 ranks 0 and Id1 3
            ' ranks 1, giving 5, 7, 3.
            Brugere = Brugere.OrderBy(Function(u) Orden.IndexOf(CStr(u.Id1))).ToList
        End If
        DataGridView1.Rows.Clear()
        ' ReDim gives upper bounds, so each array has one more slot than the rows and columns.
        ' CellWhisText is indexed column first, row second, unlike the others.
        ReDim AnsatParameter(Brugere.Count * 3, DataGridView1.Columns.Count, 1)
        ReDim CellTagValue(Brugere.Count * 3, DataGridView1.Columns.Count)
        ReDim CellWhisText(DataGridView1.Columns.Count, Brugere.Count * 3)
        ReDim AlleArbejdsKonflikterDagen(DataGridView1.Columns.Count)
        ReDim TransfereNormToNextPeriode(Brugere.Count * 3 + 1, DataGridView1.Columns.Count)
        ReDim CommentParameter(Brugere.Count * 3, DataGridView1.Columns.Count, 20, 7)
        For Each u As SingleUser In Brugere
            ' Rows.Add(3) returns the index of the last of the three new rows, so p is the middle
            ' row (the code line), p - 1 the function line and p + 1 the request line.
            Dim p As Integer = DataGridView1.Rows.Add(3) - 1
            DataGridView1.Rows(p - 1).HeaderCell.Value = u.ID & " " & u.Navn
            ' Chr(255) in the header marks a code line; paste checks and other row tests look for
            ' it.
            DataGridView1.Rows(p).HeaderCell.Value = CStr(Chr(255))
            ' Assigning Nothing to the structure gives all its fields their default values before
            ' SingleUser and Id1 are set.
            Dim Person As Norm.ReturnStruct = Nothing
            Person.SingleUser = u
            Person.Id1 = u.Id1
            ' The code line's DefaultCellStyle.Tag carries the employee record for code that works
            ' from that row.
            DataGridView1.Rows(p).DefaultCellStyle.Tag = Person
            For r As Integer = p - 1 To p + 1
                DataGridView1.Rows(r).HeaderCell.Tag = u.Id1
                DataGridView1.Rows(r).Tag = u.Id1
                For c As Integer = 0 To DataGridView1.Columns.Count - 1
                    ' Every row and day starts with index 0 at "1" when Ansat_denne_dag answers
                    ' "Ja" for the employee's employment on this plan, else "0", and index 1 at
                    ' "0".
                    AnsatParameter(r, c, 0) = If(Plan_funk.Ansat_denne_dag(Plan, u.PlanAnsat, DataGridView1.Columns(c).Tag, u.PlanAnsatSD) = "Ja", "1", "0")
                    AnsatParameter(r, c, 1) = "0"
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the employee view for the shown days: functions, columns, rows and their data.
    ''' </summary>
    Public Sub Plan_new_Oversigt_Load(Genindlaes As Boolean, Dage As Integer, KortNavn As Boolean, BringToFront As Boolean)
        ' LoadPage makes a second call during a load return at once, and the Finally block clears
        ' it again even when the load throws.
        If Plannr = "" OrElse LoadPage Then Exit Sub
        LoadPage = True
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The plan's functions come first, since the cell filling and the function panel read
            ' DsUgeplanAdmin.
            DsUgeplanAdmin = HentFunktioner(Plannr)
            OpretCol(NumericUpDown1.Value)
            ' Sized from the new column count with lower limits: with 7 columns Helligdage gets 7
            ' and Godkendt 180; with 200 columns Godkendt gets 207.
            ReDim Helligdage(Math.Max(DataGridView1.Columns.Count, 7), 12)
            ReDim Godkendt(Math.Max(DataGridView1.Columns.Count + 7, 180))
            ReDim LastUpdate(DataGridView1.Columns.Count)
            ReDim ChangeSinceLastUpdate(DataGridView1.Columns.Count)
            OpenAbcenseArray = OpenAbcens.GetOpenAbsence(Plannr)
            ' Rows come after the columns and the per-column arrays, as Update_DGV sizes its
            ' arrays from the column count.
            Update_DGV(Plannr)
            ' The count rows that cover the shown days, with the numbers the planner wants, as Plan_new
            ' fills its count grid; their counts are in the cells' Tag.
            Dim Diff As DataSet = SQL_conV2("SELECT * FROM PlanOversigtCountDiff WHERE Lnogle = @Lnogle AND Aplan = @Aplan", "Count", "Plan_new_OversigtLon Load", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr))})
            For Each Row As DataRow In PlanOversigtCountds3.Tables("Count").Rows
                ' A count row is kept when its period overlaps the shown days: it starts on or
                ' before the last shown day and ends on or after the first.
                If Row("DateFrom").ToString <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag AndAlso Row("DateTo").ToString >= DataGridView1.Columns(0).Tag Then
                    Dim n As Integer = DataGridView2.Rows.Add()
                    DataGridView2.Rows(n).HeaderCell.Value = Row("Name").ToString
                    ' The row Tag keeps the whole DataRow of the count definition.
                    DataGridView2.Rows(n).Tag = Row
                    ' The values come back as "name:value" pairs separated by ";". Pairs with
                    ' other than two parts or a name that is not a shown column are skipped:
                    ' "a:3;b:5;junk" sets a and b if both are columns and drops "junk".
                    For Each Par In GetValuesFromDiff(Diff, Row("Id1").ToString).Split(";"c).Select(Function(x) x.Split(":"c)).Where(Function(x) x.Length = 2 AndAlso DataGridView2.Columns.Contains(x(0)))
                        DataGridView2.Rows(n).Cells(Par(0)).Value = Par(1)
                    Next
                End If
            Next
            ' Counting, comments and shared employees follow once both grids have their rows.
            CountPeople("Oversigt", -1, -1, False)
            GetComment(DataGridView1.Columns(0).Tag, DataGridView1.Columns.Count)
            GetSharedEmployees1()
            ' UdfyldData gets the first day and the index of the last column; with no employees it
            ' is not called.
            If DataGridView1.Rows.Count > 0 Then UdfyldData(DataGridView1.Columns(0).Tag, DataGridView1.Columns.Count - 1, KortNavn, True, BringToFront)
            Plan_new_Oversigt_Resize()
        Finally
            LoadPage = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' First load when the window opens: the plan's name and settings, the week count and date,
    ''' then the view.
    ''' </summary>
    Private Sub Plan_new_Oversigt_Load_first() Handles MyBase.Load
        ' Without a plan number the window stays empty.
        If Plannr = "" Then Exit Sub
        Dim ds As DataSet = SQL_conV2("SELECT TOP 1 * FROM [plan] where Lnogle = @Lnogle and id = @id", "Plan", "Plan_new_OversigtLon Load", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@id", Val(Plannr))})
        If ds.Tables("Plan").Rows.Count > 0 Then
            PlanNavn = ds.Tables("Plan").Rows(0)("Navn").ToString
            ' The title and PlanNavn are set only when the plan row is found.
            Me.Text = "Oversigt " & PlanNavn
        End If
        LoadGrounddataPlan(Me)
        PlanOversigtCountds3 = SQL_conV2("SELECT * FROM PlanOversigtCount WHERE Pages LIKE '%Oversigt%' AND Lnogle = @Lnogle AND Aplan = @Aplan ORDER BY OrderBy", "Count", "Plan_new_OversigtLon Load", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr))})
        ' The plan's planners and the administrators get the planner menu with the plan's settings.
        Planrediger.Visible = Logon_user IsNot Nothing AndAlso (InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Logon_user.SuperUser.ToLower, "admin") > 0 OrElse InStr(Logon_user.SuperUser.ToLower, "-1-") > 0)
        ' Available is read rather than Visible, as the Visible getter of a menu item reports
        ' False while its menu is not shown.
        GenereltToolStripMenuItem.Visible = Planrediger.Available
        ' A missing or non-numeric Dat becomes the first day of the current week, which the
        ' calendar and OpretCol then use.
        If Not IsNumeric(Dat) OrElse Dat = "" Then Dat = datotodate(DatoHelper.FindFirstDateInWeek(Today))
        MonthCalendar1.SelectionStart = datetodato(Dat, "")
        ' A window opened in the code view loads that view directly instead of building the
        ' employee view first.
        If FunktionCheckBox.Checked Then FunktionCheckBox_CheckedChanged() Else Plan_new_Oversigt_Load(True, 0, False, True)
        ' Marks the end of the first load.
        Load_end = "Ja"
    End Sub

    ''' <summary>Closing stops the overview's timers, so no refresh starts on the closed window.</summary>
    Private Sub Plan_new_Oversigt_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        For Each t As Timer In {TimerUpdateFromPlan_new, TimerUpdateEvery1min, TimerLocked, Timer_WorkinRules_begin_dowork, Timer_Normtimer_begin_dowork, TimerBringMeToFront, TimerWeekChange, TimerScroll}
            t.Stop()
        Next
    End Sub

    ''' <summary>
    ''' Both grids fill the width less 5 pixels, at least 100. DataGridView2 sits at the bottom
    ''' above the status strip and DataGridView1 takes the rest, at least 50 high: client height
    ''' 600, strip 22 and grid 2 height 120 give Bund 573, grid 2 at 453 and DataGridView1 ending at
    ''' 451.
    ''' </summary>
    Private Sub Plan_new_Oversigt_Resize() Handles Me.Resize
        DataGridView1.Width = Math.Max(100, ClientSize.Width - DataGridView1.Left - 5)
        DataGridView2.Width = DataGridView1.Width
        Dim Bund As Integer = ClientSize.Height - 5 - If(statusStrip IsNot Nothing, statusStrip.Height, 0)
        If DataGridView2.Visible Then
            DataGridView2.Top = Bund - DataGridView2.Height
            Bund = DataGridView2.Top - 2
        End If
        DataGridView1.Height = Math.Max(50, Bund - DataGridView1.Top)
    End Sub

    ''' <summary>
    ''' With FunktionCheckBox checked the rows are the shift codes or projects of the days
    ''' (Vagtkoder_Kontering_Load), otherwise the employees.
    ''' </summary>
    Private Sub FunktionCheckBox_CheckedChanged() Handles FunktionCheckBox.CheckedChanged
        If FunktionCheckBox.Checked Then
            ' The radio button chooses between rows per project (Kontering) and rows per shift
            ' code (Vagtkoder).
            Vagtkoder_Kontering_Load(If(RadioButtonKont.Checked, "Kontering", "Vagtkoder"))
        Else
            ' Unchecking returns to the employee rows through a full load.
            Plan_new_Oversigt_Load(True, 0, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Zoom 3 to 12 gives days 30 to 120 pixels wide; Tilpasskaermbredde fits all days in the grid.
    ''' </summary>
    Private Sub TrackBar1_Scroll() Handles TrackBar1.Scroll
        ' Each zoom step is 10 pixels, so zoom 5 gives 50 pixel days.
        Dim w As Integer = TrackBar1.Value * 10
        ' Fit mode shares the grid width less the row headers and 20 pixels: width 1000, headers
        ' 150 and 14 days give 830 \ 14 = 59 pixels, never below 5.
        If Tilpasskaermbredde.Checked AndAlso DataGridView1.ColumnCount > 0 Then w = Math.Max(5, (DataGridView1.Width - DataGridView1.RowHeadersWidth - 20) \ DataGridView1.ColumnCount)
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.Width = w
        Next
        For Each c As DataGridViewColumn In DataGridView2.Columns
            c.Width = w
        Next
        ' In the code view the cell texts are cut again to the new width.
        If FunktionCheckBox.Checked Then DataGridView1_ColumnWidthChanged(-1)
    End Sub

    ''' <summary>
    ''' Cuts each line of the cells in column Colupdate (-1 all) to the column width; the full text
    ''' stays in the tooltip.
    ''' </summary>
    Private Sub DataGridView1_ColumnWidthChanged(Optional Colupdate As Integer = -1)
        Dim f As Font = DataGridView1.DefaultCellStyle.Font
        ' The full text is kept in ToolTipText the first time a cell is seen; later calls cut from
        ' it, so a wider column shows more text again.
        For j As Integer = 0 To DataGridView1.ColumnCount - 1
            If Colupdate <> -1 AndAlso j <> Colupdate Then Continue For
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim c As DataGridViewCell = r.Cells(j)
                If c.Value Is Nothing Then Continue For
                If c.ToolTipText = "" Then c.ToolTipText = c.Value.ToString
                Dim Linjer() As String = c.ToolTipText.Replace(vbCr, "").Split(vbLf)
                For h As Integer = 0 To Linjer.Length - 1
                    ' Characters are taken off the end one at a time until the line fits within
                    ' the column width less 6 pixels; a line is never cut below one character.
                    While Linjer(h).Length > 1 AndAlso TextRenderer.MeasureText(Linjer(h), f).Width > DataGridView1.Columns(j).Width - 6
                        Linjer(h) = Linjer(h).Substring(0, Linjer(h).Length - 1)
                    End While
                Next
                c.Value = String.Join(vbCrLf, Linjer)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The Monday of ISO week Uge in Aar.
    ''' </summary>
    Private Function GetWeekStartDate(Uge As Integer, Aar As Integer) As Date
        ' 4 January always lies in ISO week 1, so the first day of its week is the Monday of week
        ' 1 and each further week adds seven days.
        Dim Jan4 As New Date(Aar, 1, 4)
        Return DatoHelper.FindFirstDateInWeek(Jan4).AddDays((Uge - 1) * 7)
    End Function

    ''' <summary>
    ''' The shift text of a cell Tag ("x|start|end|code|..."): one line per code, "start - end
    ''' code", with the project when ShowCodeAndPay and the code's short text when VisVagtkode;
    ''' Kort puts the codes on one line.
    ''' </summary>
    Public Shared Function PresentCodev2(sender As Object, Code As String, MedTomme As Boolean, ShowCodeAndPay As Boolean, VisVagtkode As Boolean, DGVProject As DataGridView, Kort As Boolean) As String
        ' Index 0 is the part before the first "|", then come triples of start, end and code. The
        ' loop visits each code index (3, 6, ...) and reads start and end two and one places back,
        ' so an incomplete trailing triple is ignored.
        Dim d() As String = If(Code, "").Split("|"c)
        Dim Linjer As New List(Of String)
        For i As Integer = 3 To d.Length - 1 Step 3
            Dim Kode As String = Plan_funk.SplitCode1(d(i), "Code").ToString
            ' A triple with neither code nor start is dropped unless MedTomme; a start without a
            ' code still gives a line.
            If Kode = "" AndAlso d(i - 2) = "" AndAlso Not MedTomme Then Continue For
            ' The time span is shown only when both start and end are set. "x|0700|1500|A" gives
            ' FormaterTid of 0700 and 1500 joined by " - ", then A, or A's short text when
            ' VisVagtkode finds one.
            Dim Linje As String = If(d(i - 2) <> "" AndAlso d(i - 1) <> "", FormaterTid(d(i - 2)) & " - " & FormaterTid(d(i - 1)) & " ", "") & If(VisVagtkode AndAlso MTTKode2KortForklaring(Kode) <> "", MTTKode2KortForklaring(Kode), Kode)
            ' The project name is looked up from the code's Afd part and written in lower case.
            If ShowCodeAndPay AndAlso Plan_funk.SplitCode1(d(i), "Afd").ToString <> "" Then Linje &= " " & ProjectNumber.GetProjectNameByNumber(Plan_funk.SplitCode1(d(i), "Afd")).ToLower
            Linjer.Add(Linje.Trim)
        Next
        ' Kort joins the lines with spaces, otherwise each code gets its own line.
        Return String.Join(If(Kort, " ", vbCrLf), Linjer)
    End Function

    ''' <summary>
    ''' Saves an employee's codes (cell Tag form) for one day. Returns 1 when saved, 0 when the date
    ''' is before the user code table and "Error" when the save is refused.
    ''' </summary>
    Friend Function GemKoder(Plan As String, Medarbejder As String, Gammel As String, Ny As String, Dato As Object, Indsat As Boolean, BackForwardReturn As String, Kommentar As String, RemoveWithoutAsk As Boolean, Type As String) As Object
        ' Brackets are taken off, so "[12]" and "12" name the same employee.
        Dim Id1 As String = Medarbejder.Replace("[", "").Replace("]", "")
        ' The save answers "Error" when refused, another value when not saved, and Nothing when
        ' saved; only the last case logs and records undo.
        Dim Svar As Object = CodeToFromDB.SaveCodeToUserCodeDBV2(CInt(Plan), CInt(Id1), CInt(Dato), Ny, Kommentar)
        If Svar IsNot Nothing AndAlso Svar.ToString = "Error" Then Return "Error"
        ' A non-Nothing answer other than "Error" gives 0, which callers comparing with "Error"
        ' treat as a success.
        If Svar IsNot Nothing Then Return 0
        Plan_log.Ugeplan_log_Function(Id1, "Kode", "", Dato, Plan, Logon_user.Id1, Ny, "Ugeplan", "")
        If stackTableBackward Is Nothing Then stackTableBackward = New Stack(Of StakIndhold)
        ' The old codes are pushed so an undo can put them back. A non-empty BackForwardReturn
        ' leaves the backward stack alone; the stack is created on first use.
        If BackForwardReturn = "" Then stackTableBackward.Push(New StakIndhold With {.OldCode = Gammel, .Type = "Kode", .Dateint = Dato, .Plannr = Plan, .Id1 = Id1})
        Return 1
    End Function

    ''' <summary>
    ''' Puts the employee into the functions listed in Ny ("Nr|text" entries, Chr(255) between) and
    ''' takes him out of those only in Gammel, on the day Dato. Returns 1.
    ''' </summary>
    Private Function GemFunktioner(Medarbejder As String, Gammel As String, Ny As String, Dato As Object, Indsat As Boolean, BackForwardReturn As String, RemoveWithoutAsk As Boolean) As Object
        ' Works in two passes: first removes the employee from every function of Gammel whose Nr
        ' is missing from Ny, then adds him to each function of Ny in the day's Ugeplan row.
        Dim Id1 As String = Medarbejder.Replace("[", "").Replace("]", "")
        ' Entries with an empty Nr are dropped, so an empty Ny removes the employee from every
        ' function in Gammel.
        Dim Nye = If(Ny, "").Split(Chr(255)).Where(Function(f) f.Split("|"c)(0) <> "").ToList
        For Each f As String In If(Gammel, "").Split(Chr(255))
            Dim Nr As String = f.Split("|"c)(0)
            If Nr <> "" AndAlso Not Nye.Any(Function(n) n.Split("|"c)(0) = Nr) Then Plan_funk.RemoveFromFunction(CInt(Plannr), CInt(Id1), CInt(Dato), Nr, ShowCodeAndPay)
        Next
        For Each f As String In Nye
            Dim Nr As String = f.Split("|"c)(0), Tekst As String = If(f.Contains("|"), f.Substring(f.IndexOf("|") + 1), "")
            ' The function's cell is column r followed by Nr; CInt keeps that name numeric and
            ' throws on a non-numeric Nr.
            Dim ds As DataSet = SQL_conV2("SELECT TOP 1 [r" & CInt(Nr) & "] AS Celle FROM Ugeplan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Plan", "Plan_new_OversigtLon GemFunktioner", {New SqlClient.SqlParameter("@Dato", CInt(Dato)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr))})
            ' A day with no Ugeplan row is skipped for that function.
            If ds.Tables("Plan").Rows.Count = 0 Then Continue For
            Dim Celle As String = ds.Tables("Plan").Rows(0)("Celle").ToString
            ' The brackets make "[9]" not match "[19]", so a different employee with a longer Id1
            ' is not mistaken for this one.
            If InStr(Celle, "[" & Id1 & "]") > 0 Then Continue For
            ' The employee is appended after a comma with his text: cell "[5]Aften", Id1 9 and no
            ' text give "[5]Aften,[9]"; an empty cell gives just "[9]".
            SQL_command("UPDATE Ugeplan SET [r" & CInt(Nr) & "] = @Celle WHERE Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Plan_new_OversigtLon GemFunktioner",
                {New SqlClient.SqlParameter("@Celle", If(Celle = "", "", Celle & ",") & "[" & Id1 & "]" & Tekst), New SqlClient.SqlParameter("@Dato", CInt(Dato)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr))}, False)
            Plan_log.Ugeplan_log_Function(Id1, "+", Nr, Dato, Plannr, Logon_user.Id1, "", "Ugeplan", "")
            ' The cell is refreshed from the row just written, since FunkRow is left at -1.
            AddUpdateRemoveDataInFunction(Plannr, Id1, Dato, Nr, Tekst, "")
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Shows the employee's functions of the day in his function line: entries "Nr|text" (Chr(255)
    ''' between) in CellTagValue and the names in the cell. From the grid fill (FunkRow set) the
    ''' function is added; otherwise the day's Ugeplan row tells whether he is in it.
    ''' </summary>
    Public Sub AddUpdateRemoveDataInFunction(Plan As String, Id1 As Object, Dat As Object, Nr As String, Tekst As String, Kategori As String, Optional FunkRow As Integer = -1, Optional Row As Integer = -1, Optional Col As Integer = -1, Optional Fjern As Boolean = False, Optional KortNavn As Boolean = False)
        ' Exits when the window is closed, shows another plan, or has no functions loaded yet.
        If Not Me.Created OrElse Plan.ToString <> Plannr OrElse DsUgeplanAdmin Is Nothing Then Exit Sub
        If Row = -1 Then
            ' Searches the code lines (rows 1, 4, 7, ...) and takes the row above each match, so
            ' Row ends on the function line of the last employee with this Id1.
            For r As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                If DataGridView1.Rows(r).HeaderCell.Tag.ToString = Id1.ToString Then Row = r - 1
            Next
        End If
        If Col = -1 Then
            For c As Integer = 0 To DataGridView1.Columns.Count - 1
                If DataGridView1.Columns(c).Tag.ToString = Dat.ToString Then Col = c
            Next
        End If
        ' An employee or day not shown in the view changes nothing.
        If Row = -1 OrElse Col = -1 Then Exit Sub
        Dim Med As Boolean = Not Fjern
        ' With FunkRow -1 the Ugeplan row decides Med, so Fjern has no effect then; the employee's
        ' text is taken from that cell.
        If FunkRow = -1 Then
            Dim ds As DataSet = SQL_conV2("SELECT TOP 1 [r" & CInt(Nr) & "] AS Celle FROM Ugeplan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Plan", "AddUpdateRemoveDataInFunction", {New SqlClient.SqlParameter("@Dato", CInt(Dat)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plan))})
            Med = ds.Tables("Plan").Rows.Count > 0 AndAlso InStr(ds.Tables("Plan").Rows(0)("Celle").ToString, "[" & Id1 & "]") > 0
            If Med Then Tekst = DatoHelper.Get_text_after_userId1(ds.Tables("Plan").Rows(0)("Celle").ToString, Id1, False)
        End If
        ' Entries for other functions are kept and the entry for Nr is removed, then added again
        ' at the end when Med. "3|a" Chr(255) "5|b" with Nr 3 present becomes "5|b" Chr(255)
        ' "3|a".
        Dim Poster = If(CellTagValue(Row, Col), "").Split(Chr(255)).Where(Function(f) f <> "" AndAlso f.Split("|"c)(0) <> Nr).ToList
        If Med Then Poster.Add(Nr & "|" & Tekst.Trim)
        ' CellTagValue and the cell Tag hold the same string.
        CellTagValue(Row, Col) = String.Join(Chr(255), Poster)
        DataGridView1.Rows(Row).Cells(Col).Tag = CellTagValue(Row, Col)
        ' Each entry shows the function's name from Plan1 and its text; an Nr not found in Plan1
        ' leaves only the text after trimming.
        DataGridView1.Rows(Row).Cells(Col).Value = String.Join(vbCrLf, Poster.Select(Function(f) (DsUgeplanAdmin.Tables("Plan1").Select("Nr = " & CInt(f.Split("|"c)(0))).Select(Function(r) r("Navn").ToString).FirstOrDefault() & " " & f.Substring(f.IndexOf("|") + 1)).Trim))
    End Sub

    ''' <summary>
    ''' Marks the days Fra to Til as being edited by the logged-on user (Ugeplan Bruger and
    ''' Bruger_Logtid); "Fejl" when another user holds one of them.
    ''' </summary>
    Private Function BlockDates(Fra As Object, Til As Object) As String
        ' A factory builds fresh parameters for each query, as one SqlParameter cannot belong to
        ' two commands' parameter collections at once. @Tid is hour * 100 + minute, so 9:30 gives
        ' 930.
        Dim P As Func(Of SqlClient.SqlParameter()) = Function() {New SqlClient.SqlParameter("@Fra", CInt(Fra)), New SqlClient.SqlParameter("@Til", CInt(Til)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr)), New SqlClient.SqlParameter("@Id1", Logon_user.Id1.ToString), New SqlClient.SqlParameter("@Navn", Logon_user.Navn), New SqlClient.SqlParameter("@Tid", Now.Hour * 100 + Now.Minute)}
        Dim ds As DataSet = SQL_conV2("SELECT Bruger, Bruger_Logtid FROM Ugeplan where Dato >= @Fra and Dato <= @Til and Lnogle = @Lnogle and Aplan = @Aplan", "Ugeplan", "BlockDates", P())
        For Each r As DataRow In ds.Tables("Ugeplan").Rows
            ' A day blocks only when held by another user and UgedagOptaget judges that hold still
            ' taken from its log time; the first such day returns "Fejl" before anything is
            ' written.
            If r("Bruger").ToString <> "" AndAlso r("Bruger").ToString <> Logon_user.Id1.ToString AndAlso Plan_new_Oversigt_Funk.UgedagOptaget(r("Bruger_Logtid").ToString) Then Return "Fejl"
        Next
        ' All days in the range are taken at once, including those already held by this user.
        SQL_command("UPDATE Ugeplan SET Bruger = @Id1, Bruger_navn = @Navn, Bruger_Logtid = @Tid WHERE Dato >= @Fra and Dato <= @Til and Lnogle = @Lnogle and Aplan = @Aplan", "BlockDates", P(), False)
        Return ""
    End Function

    ''' <summary>
    ''' Releases the days Fra to Til held by the logged-on user.
    ''' </summary>
    Private Sub ReleaseDates(Fra As Object, Til As Object, Alle As Boolean)
        ' With Alle every hold in the range is cleared; otherwise only the logged-on user's.
        SQL_command("UPDATE Ugeplan SET Bruger = '', Bruger_navn = '', Bruger_Logtid = 0 WHERE Dato >= @Fra and Dato <= @Til and Lnogle = @Lnogle and Aplan = @Aplan" & If(Alle, "", " and Bruger = @Id1"), "ReleaseDates",
            {New SqlClient.SqlParameter("@Fra", CInt(Fra)), New SqlClient.SqlParameter("@Til", CInt(Til)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr)), New SqlClient.SqlParameter("@Id1", Logon_user.Id1.ToString)}, False)
    End Sub

    ''' <summary>
    ''' The week of plan Plan starting Ugedato was changed in the week plan: an open overview of
    ''' that plan moves to it.
    ''' </summary>
    Public Sub UpdateDateFromExternPlan(Plan As Object, Ugedato As Object)
        ' Only the open window of the same plan follows the week change.
        If Not Me.Created OrElse Plan.ToString <> Plannr Then Exit Sub
        Dat = Ugedato.ToString
        ' BringToFront is passed False, so the window moves to the week without taking the front.
        Plan_new_Oversigt_Load(True, 0, False, False)
    End Sub

    ''' <summary>
    ''' The codes that can be recoded to, from the code table (MTTKoder): the absence codes only
    ''' when Fravaer.
    ''' </summary>
    Private Sub LoadListTransCode(Fravaer As Boolean)
        ListViewTransCode.Items.Clear()
        For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
            ' Column 1 holds the code and column 2 its text; rows with no code are skipped, and
            ' Fravaer keeps only rows whose column 4 is "2". Each item reads "code text".
            If ParameterMttKoder_Helligdage.MTTKoder(i, 1) <> "" AndAlso (Not Fravaer OrElse ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "2") Then ListViewTransCode.Items.Add(ParameterMttKoder_Helligdage.MTTKoder(i, 1) & " " & ParameterMttKoder_Helligdage.MTTKoder(i, 2))
        Next
    End Sub

    ''' <summary>
    ''' Opens the request for time off for this plan.
    ''' </summary>
    Private Sub OpretPanelFOF()
        ' The request window is shown without a dialog loop, with the plan number in its Tag.
        Plan_forespoergsel_Bruger.Tag = Plannr
        Plan_forespoergsel_Bruger.Show()
    End Sub

    Private Sub KopierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KopierToolStripMenuItem.Click
        KopierCeller()
    End Sub

    Private Sub PasteToolStripMenuItem_Click() Handles PasteToolStripMenuItem.Click
        ' Nothing happens unless LoginCheck(True) succeeds.
        If LoginCheck(True) = True Then
            If DataGridView1.CurrentCell.RowIndex <> -1 Then
                ' A row whose header is Chr(255) holds work-time codes, and other rows hold
                ' functions. If the current row and both its neighbours are all non-code rows, the
                ' cell is on a division text, so the paste is refused. This test needs RowIndex >
                ' 0 and a row below the current one.
                If DataGridView1.CurrentCell.RowIndex > 0 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex - 1).HeaderCell.Value <> Chr(255) AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex + 1).HeaderCell.Value <> Chr(255) Then
                    MsgBox("Du kan ikke indsætte på en inddelings tekst")
                    Exit Sub
                End If
                Dim FirstRow As Integer = DataGridView1.CurrentCell.RowIndex
                Dim LastRow As Integer = DataGridView1.CurrentCell.RowIndex
                Dim firstColumn As Integer = -1
                Dim LastColumn As Integer = -1
                ' Funk is 1 for functions, 2 for work-time codes and 3 for both. It stays a string
                ' and is compared with numbers below.
                Dim Funk As String = CopyUp.Substring(0, 1)
                ' CopyUp holds the kind at index 0, a separator at index 1, and from index 2 the
                ' copied columns joined by Chr(253). For example, kind 1 with two columns gives
                ' ColumnCopyCount 2. CopyUp must hold at least two characters here.
                Dim ColumnCopyCount As Integer = CopyUp.Substring(2, CopyUp.Length - 2).Split(Chr(253)).Length

                If Funk = 2 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                    MsgBox("Du kan ikke indsætte arbejdstidskoder i en funktion")
                    Exit Sub
                End If
                If Funk = 1 AndAlso DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                    MsgBox("Du kan ikke indsætte en funktion i koder")
                    Exit Sub
                End If
                ' Kind 3 covers a function row and the code row directly below it. The paste range
                ' is widened to that pair whichever of the two rows is current.
                If Funk = 3 Then
                    If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value <> Chr(255) Then
                        LastRow = DataGridView1.CurrentCell.RowIndex + 1
                    End If
                    If DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Value = Chr(255) Then
                        FirstRow = DataGridView1.CurrentCell.RowIndex - 1
                    End If
                End If

                ' Any column that fails TjekSuperPermission stops the whole paste, including
                ' columns outside the selection.
                For x As Integer = 0 To DataGridView1.ColumnCount - 1

                    If TjekSuperPermission(DataGridView1.Columns(x).Tag) = False Then
                        Exit Sub
                    End If
                    ' The selection is read from FirstRow only; for kind 3 with the code line
                    ' current, that is the function line above it.
                    If firstColumn = -1 AndAlso DataGridView1.Rows(FirstRow).Cells(x).Selected = True Then
                        firstColumn = x
                    End If
                    ' LastColumn is exclusive. It is the first unselected column after the
                    ' selection, or ColumnCount when the selection runs to the last column.
                    If firstColumn > -1 And DataGridView1.Rows(FirstRow).Cells(x).Selected = False Then
                        LastColumn = x
                        Exit For
                    ElseIf firstColumn > -1 AndAlso x = DataGridView1.ColumnCount - 1 Then
                        LastColumn = DataGridView1.ColumnCount
                        Exit For
                    End If
                Next

                ' A selection narrower than the copied data is widened to fit it. With columns 3
                ' and 4 selected (LastColumn 5) and four copied columns, LastColumn becomes 7 and
                ' columns 3 to 6 receive the paste.
                If LastColumn - firstColumn < ColumnCopyCount Then
                    LastColumn = firstColumn + ColumnCopyCount
                End If

                If firstColumn = -1 Then

                    MsgBox("Vælg celler og indsæt igen")
                Else
                    ' Permission is checked only against the first column and the current row.
                    ' Kind 3 needs both ChangeFunction and ChangeCodes.
                    If Funk = 1 AndAlso TjekPermission(DataGridView1.Columns(firstColumn).Tag, "ChangeFunction", DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, Logon_user, Plannr, OverviewAllPermission, firstColumn) = False Then
                        Exit Sub
                    End If
                    If Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(firstColumn).Tag, "ChangeFunction", DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, Logon_user, Plannr, OverviewAllPermission, firstColumn) = False Then
                        Exit Sub
                    End If
                    If Funk = 2 AndAlso TjekPermission(DataGridView1.Columns(firstColumn).Tag, "ChangeCodes", DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, Logon_user, Plannr, OverviewAllPermission, firstColumn) = False Then
                        Exit Sub
                    End If
                    If Funk = 3 AndAlso TjekPermission(DataGridView1.Columns(firstColumn).Tag, "ChangeCodes", DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).HeaderCell.Tag, Logon_user, Plannr, OverviewAllPermission, firstColumn) = False Then
                        Exit Sub
                    End If
                    ' LastColumn - 1 turns the exclusive end into the last column to fill.
                    PasteCeller(CopyUp, firstColumn, LastColumn - 1, FirstRow, LastRow, False, "", False, "", -1, 0, False)
                    DataGridView1.ClearSelection()
                    ' Norm hours are recounted after the paste.
                    Normtimer(True, 0, "0")
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        ' Ctrl+C and Ctrl+V go through the same handlers as the menu items.
        If e.Control AndAlso e.KeyCode = Keys.C Then KopierToolStripMenuItem_Click(sender, e)
        If e.Control AndAlso e.KeyCode = Keys.V Then PasteToolStripMenuItem_Click()
    End Sub

    Private Sub VisSaldi_Click(sender As Object, e As EventArgs) Handles VisSaldi.Click
        ShowSaldiDGV()
    End Sub

    Private Sub VisOptalling_Click(sender As Object, e As EventArgs) Handles VisOptalling.Click
        VisOptaelling.Checked = Not VisOptaelling.Checked
    End Sub

    Private Sub SorterChecked_CheckedChanged(sender As Object, e As EventArgs) Handles SorterChecked.CheckedChanged
        ' Before the first load there are no columns, so the change only reloads an existing view.
        If DataGridView1.ColumnCount > 0 Then Plan_new_Oversigt_Load(True, 0, False, True)
    End Sub

    Private Sub SorterRækkefølgeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SorterRækkefølgeToolStripMenuItem.Click
        Dim f As New Plan_new_Oversigt_sort With {.Plannr = Plannr}
        f.ShowDialog(Me)
        ' The view reloads after the sort dialog so a new order takes effect when sorting is on.
        Plan_new_Oversigt_Load(True, 0, False, True)
    End Sub

#Region "Cell editing (Panel1: functions, Panel2: codes, TransCodePanel: recode)"
    ' The cell being edited in Panel1/Panel2, and the part before the first "|" of its codes.
    Private RetRow As Integer = -1, RetCol As Integer = -1, RetEkstra As String = ""
    ' The functions of the day in Panel1, checked for those the employee is in.
    Private WithEvents FunkListe As New CheckedListBox With {.Left = 5, .Top = 50, .Width = 330, .Height = 200, .CheckOnClick = True}

    ''' <summary>
    ''' Right click on a day: the function menu of Plan_new_Oversigt_Funk.ShowMenu on a function
    ''' line, and edit/recode/copy/paste and the person's plan on every line.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        ' Only right clicks on a day cell, by a logged-on user.
        If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Logon_user Is Nothing Then Exit Sub
        If InStr(Logon_user.Super, "-" & Plannr & "-") = 0 OrElse DataGridView1.Rows(e.RowIndex).HeaderCell.Tag Is Nothing Then Exit Sub
        Dim Id1 As String = DataGridView1.Rows(e.RowIndex).HeaderCell.Tag.ToString
        ' Rows come in threes from 0, so an index divisible by 3 is a function line.
        Dim FunkLinje As Boolean = e.RowIndex Mod 3 = 0
        ' The menu read after ShowMenu is contextMenuForColumn1; on a function line its first
        ' item's entries are wired below.
        Plan_new_Oversigt_Funk.ShowMenu(Me, CInt(Id1), e.ColumnIndex, e.RowIndex, FunkLinje)
        Dim Menu As ContextMenuStrip = contextMenuForColumn1
        If FunkLinje AndAlso Menu.Items.Count > 0 Then
            For Each f As ToolStripMenuItem In CType(Menu.Items(0), ToolStripMenuItem).DropDownItems
                ' Each function entry's Tag is copied to a local so every handler keeps its own
                ' value.
                Dim Tag As String = f.Tag.ToString
                AddHandler f.Click, Sub() IndsaetFunktion(Tag, "")
                For Each k As ToolStripItem In f.DropDownItems
                    ' "Behold arbejdstid" maps to an empty name, and IndsaetFunktion then leaves
                    ' the codes as they are.
                    Dim Kode As String = If(k.Text = "Behold arbejdstid", "", k.Text)
                    AddHandler k.Click, Sub() IndsaetFunktion(Tag, Kode)
                Next
            Next
        End If
        ' Rediger replays the double click with the same event data, so it opens Panel1 or Panel2
        ' like a double click.
        Menu.Items.Add("Rediger...", Nothing, Sub() DataGridView1_CellMouseDoubleClick(DataGridView1, e))
        If Not FunkLinje Then
            Menu.Items.Add("Omkod...", Nothing, Sub() VisTransCodePanel())
            ' GetTransCode gives the cell's recodes separated by "-"; each gets a "Fjern" item
            ' carrying the code in its Tag.
            For Each Kode As String In If(CStr(GetTransCode()), "").Split("-"c).Where(Function(k) k <> "")
                Dim Fjern As New ToolStripMenuItem("Fjern " & Kode) With {.Tag = Kode}
                AddHandler Fjern.Click, AddressOf RemoveTransCode
                Menu.Items.Add(Fjern)
            Next
            ' On code lines the clicked cell becomes current, as the recode panel works from the
            ' current cell.
            DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
        End If
        Menu.Items.Add("-")
        ' Copy and paste reuse the main menu handlers through PerformClick.
        Menu.Items.Add(KopierToolStripMenuItem.Text, Nothing, Sub() KopierToolStripMenuItem.PerformClick())
        Menu.Items.Add(PasteToolStripMenuItem.Text, Nothing, Sub() PasteToolStripMenuItem.PerformClick())
        ' The Tag "plan|Id1|date" tells ShowPlanForPerson whose plan and which day to show.
        Dim Plan As New ToolStripMenuItem("Vis plan for " & Id1toID(Id1, "")) With {.Tag = Plannr & "|" & Id1 & "|" & DataGridView1.Columns(e.ColumnIndex).Tag}
        AddHandler Plan.Click, AddressOf ShowPlanForPerson
        Menu.Items.Add(Plan)
        ' PointToClient turns the mouse position into form coordinates for Show.
        Menu.Show(Me, PointToClient(MousePosition))
    End Sub

    ''' <summary>
    ''' Puts the employee of the current cell into function DsUgeplanAdmin "Plan1" row Tag ("x" or
    ''' "x|Tilføj" to keep his other functions) that day; a favourite code name (Ugeplan_Koder)
    ''' also sets his codes.
    ''' </summary>
    Private Sub IndsaetFunktion(Tag As String, KoderNavn As String)
        Dim r As Integer = DataGridView1.CurrentCell.RowIndex, c As Integer = DataGridView1.CurrentCell.ColumnIndex
        Dim Id1 As String = DataGridView1.Rows(r).HeaderCell.Tag.ToString, Dato As Object = DataGridView1.Columns(c).Tag
        ' The first part of Tag is a row index into Plan1, not the function number; the row's Nr
        ' is looked up from it.
        Dim Nr As String = DsUgeplanAdmin.Tables("Plan1").Rows(CInt(Tag.Split("|"c)(0)))("Nr").ToString
        Dim Gammel As String = If(CellTagValue(r, c), "")
        ' With "|Tilføj" and existing functions the old entries stay and the new one is added with
        ' no text: "3|a" and Nr 5 give "3|a" Chr(255) "5|". Without it only "5|" remains.
        Dim Ny As String = If(Tag.EndsWith("|Tilføj") AndAlso Gammel <> "", Gammel & Chr(255), "") & Nr & "|"
        ' Old entries whose Nr is not in Ny are cleared from the cell first. Chr(255) is put
        ' before both sides so "5|" does not match "15|".
        For Each f As String In Gammel.Split(Chr(255)).Where(Function(x) x <> "" AndAlso Not (Chr(255) & Ny).Contains(Chr(255) & x.Split("|"c)(0) & "|"))
            AddUpdateRemoveDataInFunction(Plannr, Id1, Dato, f.Split("|"c)(0), "", "", -1, r, c, True)
        Next
        GemFunktioner(Id1, Gammel, Ny, Dato, True, "", False)
        If KoderNavn <> "" Then
            Dim ds As DataSet = SQL_conV2("SELECT TOP 1 Koder FROM Ugeplan_Koder where Aplan = @Aplan and Lnogle = @Lnogle and KoderNavn = @Navn", "Koder", "Plan_new_OversigtLon IndsaetFunktion",
                {New SqlClient.SqlParameter("@Aplan", Val(Plannr)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Navn", KoderNavn)})
            ' The favourite codes replace the codes of the code line below, for the same day, with
            ' that line's Tag as the old value.
            If ds.Tables("Koder").Rows.Count > 0 Then GemKoder(Plannr, Id1, If(DataGridView1.Rows(r + 1).Cells(c).Tag, "").ToString, ds.Tables("Koder").Rows(0)("Koder").ToString, Dato, True, "", "", False, "")
        End If
        ' Only this day is refilled, and norm hours are recounted only for this employee, whose
        ' Id1 is framed by commas.
        UdfyldData(CInt(Dato), 1)
        Normtimer(True, CInt(Dato), "," & Id1 & ",", True)
    End Sub

    ''' <summary>Double click on a day: Panel1 on a function line, Panel2 on a code line.</summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Logon_user Is Nothing OrElse DataGridView1.Rows(e.RowIndex).HeaderCell.Tag Is Nothing Then Exit Sub
        If InStr(Logon_user.Super, "-" & Plannr & "-") = 0 Then Exit Sub
        ' Index remainder 2 is the request line, which opens nothing.
        Select Case e.RowIndex Mod 3
            Case 0 : AabnFunktioner(e.RowIndex, e.ColumnIndex)
            Case 1 : AabnKoder(e.RowIndex, e.ColumnIndex)
        End Select
    End Sub

    Private Sub AabnFunktioner(Row As Integer, Col As Integer)
        ' RetRow and RetCol are read later by Gem_Click, UdfyldFunkListe and the buttons that
        ' switch panels.
        RetRow = Row : RetCol = Col
        DataGridView1.CurrentCell = DataGridView1.Rows(Row).Cells(Col)
        ' The list is made once with the field and added to Panel1 on first use.
        If Not Panel1.Controls.Contains(FunkListe) Then Panel1.Controls.Add(FunkListe)
        LabelFunk.Text = Id1toNavn(DataGridView1.Rows(Row).HeaderCell.Tag) & " - " & datetodato(DataGridView1.Columns(Col).Tag, "").ToShortDateString
        TextBox1.Text = ""
        UdfyldFunkListe()
        Panel1.Visible = True
        Panel1.BringToFront()
    End Sub

    ''' <summary>
    ''' The functions active on the day, as "Nr Navn"; with VisKomp only those the employee has
    ''' the competence for (as ShowMenu checks it).
    ''' </summary>
    Private Sub UdfyldFunkListe()
        ' Needs an open cell and loaded functions.
        If RetRow < 0 OrElse DsUgeplanAdmin Is Nothing Then Exit Sub
        Dim Dato As Integer = CInt(DataGridView1.Columns(RetCol).Tag)
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, DataGridView1.Rows(RetRow).HeaderCell.Tag)
        Dim Med As String = Chr(255) & If(CellTagValue(RetRow, RetCol), "")
        FunkListe.Items.Clear()
        For Each f As DataRow In DsUgeplanAdmin.Tables("Plan1").Rows
            ' Functions whose period from Funktions_Start to Funktions_Slut does not cover the day
            ' are left out.
            If Dato < CInt(f("Funktions_Start")) OrElse Dato > CInt(f("Funktions_Slut")) Then Continue For
            Dim Nr As String = f("Nr").ToString
            ' A function stays when either of the employee's competence fields, framed by dashes,
            ' qualifies for it on that day.
            If VisKomp.Checked AndAlso Not Plan_new_Oversigt_Funk.HasKompForFunkThatDate(Plannr, Nr, "-" & u.Kompetence_alle & "-", Dato) AndAlso Not Plan_new_Oversigt_Funk.HasKompForFunkThatDate(Plannr, Nr, "-" & u.Kompetence & "-", Dato) Then Continue For
            ' Med starts with Chr(255), so every entry follows one and "5|" is not found inside
            ' "15|"; found entries are shown checked.
            FunkListe.Items.Add(Nr & " " & f("Navn").ToString, InStr(Med, Chr(255) & Nr & "|") > 0)
        Next
    End Sub

    Private Sub VisKomp_CheckedChanged(sender As Object, e As EventArgs) Handles VisKomp.CheckedChanged
        UdfyldFunkListe()
    End Sub

    ''' <summary>
    ''' Saves the checked functions of Panel1 (a new one gets TextBox1 as its text) and shows them.
    ''' </summary>
    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' Works on the cell stored by AabnFunktioner or AabnKoder.
        Dim Id1 As String = DataGridView1.Rows(RetRow).HeaderCell.Tag.ToString, Dato As Object = DataGridView1.Columns(RetCol).Tag
        Dim Gammel As String = If(CellTagValue(RetRow, RetCol), "")
        Dim Poster = Gammel.Split(Chr(255)).Where(Function(x) x <> "").ToList
        Dim Ny As New List(Of String)
        For Each Item As String In FunkListe.CheckedItems
            Dim Nr As String = Item.Split(" "c)(0)
            ' The number is the list text before the first space. A function he is already in
            ' keeps its old entry and text; a newly checked one gets TextBox1's text.
            Ny.Add(If(Poster.FirstOrDefault(Function(x) x.Split("|"c)(0) = Nr), Nr & "|" & TextBox1.Text.Trim))
        Next
        ' Functions unchecked in the list are cleared from the cell before the save.
        For Each f As String In Poster.Where(Function(x) Not Ny.Any(Function(n) n.Split("|"c)(0) = x.Split("|"c)(0)))
            AddUpdateRemoveDataInFunction(Plannr, Id1, Dato, f.Split("|"c)(0), "", "", -1, RetRow, RetCol, True)
        Next
        ' GemFunktioner then removes him from the unchecked functions in the database and adds him
        ' to the new ones.
        GemFunktioner(Id1, Gammel, String.Join(Chr(255), Ny), Dato, True, "", False)
        Panel1.Visible = False
        Normtimer(True, CInt(Dato), "," & Id1 & ",", True)
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Panel1.Visible = False
    End Sub

    Private Sub GaaTilKodeButton_Click(sender As Object, e As EventArgs) Handles GaaTilKodeButton.Click
        Panel1.Visible = False
        AabnKoder(RetRow + 1, RetCol)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The cell is read before Gem_Click, then Panel2 opens on the code line just below the
        ' same day.
        Dim Row As Integer = RetRow, Col As Integer = RetCol
        Gem_Click(sender, e)
        AabnKoder(Row + 1, Col)
    End Sub

    ''' <summary>
    ''' Panel2 with the employee's codes of the day, one line a code ("x|fra|til|kode\tj\afd|..." in
    ''' the cell Tag, as MTTKoder_indsat shows them), and the codes of the salary system in DGVkoder.
    ''' </summary>
    Private Sub AabnKoder(Row As Integer, Col As Integer)
        RetRow = Row : RetCol = Col
        DataGridView1.CurrentCell = DataGridView1.Rows(Row).Cells(Col)
        Dim Id1 As String = DataGridView1.Rows(Row).HeaderCell.Tag.ToString
        Navn_der_rettes.Text = Id1toNavn(Id1)
        Dag.Text = datetodato(DataGridView1.Columns(Col).Tag, "").ToLongDateString
        ' AddingNewLine is held True while the lines are added and reset afterwards.
        AddingNewLine = True
        MTTKoderRetteDGV.Rows.Clear()
        ' The grid's columns are built only the first time; ID and Forklaring are hidden, the two
        ' hidden columns that the Tab handling steps over.
        If MTTKoderRetteDGV.Columns.Count = 0 Then
            MakeSDDGV(MTTKoderRetteDGV)
            MTTKoderRetteDGV.Columns("ID").Visible = False
            MTTKoderRetteDGV.Columns("Forklaring").Visible = False
        End If
        MTTKoderRetteDGV.Columns("Afd").Visible = AfvigendeBetaler.Checked
        ' Fills DGVkoder with the codes available to this employee, day and plan.
        MTTKoder_indsat_Funk.Opret_DGVKoder(Me, CInt(Id1), CInt(DataGridView1.Columns(Col).Tag), CInt(Plannr))
        Dim k() As String = If(DataGridView1.Rows(Row).Cells(Col).Tag, "").ToString.Split("|"c)
        ' The part before the first "|" is kept in RetEkstra and put back in front when
        ' GemKoderPanel saves.
        RetEkstra = k(0)
        ' Triples from index 1 are from, to and code; fully empty triples are skipped.
        ' "x|0700|1500|A\12\300" gives one line with code A, 12 in column 5 and 300 in Afd.
        For i As Integer = 1 To k.Length - 3 Step 3
            If k(i) & k(i + 1) & k(i + 2) = "" Then Continue For
            Dim r As Integer = MTTKoderRetteDGV.Rows.Add(Id1, FormaterTid(k(i)), FormaterTid(k(i + 1)), Plan_funk.SplitCode1(k(i + 2), "Code"))
            MTTKoderRetteDGV.Rows(r).Cells(5).Value = Plan_funk.SplitCode1(k(i + 2), "Tj.kode")
            MTTKoderRetteDGV.Rows(r).Cells("Afd").Value = Plan_funk.SplitCode1(k(i + 2), "Afd")
        Next
        AddingNewLine = False
        TextBox_andringer.Text = ""
        Log_textbox.Visible = False
        ADDrow.Enabled = True
        AddRowBefore.Enabled = True
        Panel2.Visible = True
        Panel2.BringToFront()
    End Sub

    ''' <summary>
    ''' Checks the lines of Panel2 (Tjek_DGVKoder) and saves them as the employee's codes of the
    ''' day; True when saved.
    ''' </summary>
    Private Function GemKoderPanel() As Boolean
        ' EndEdit commits a value still being typed, so the check and the save see it.
        MTTKoderRetteDGV.EndEdit()
        Dim Id1 As String = DataGridView1.Rows(RetRow).HeaderCell.Tag.ToString, Dato As Object = DataGridView1.Columns(RetCol).Tag
        MTTKoder_indsat_Funk.Tjek_DGVKoder(CInt(Plannr), CInt(Id1), MTTKoderRetteDGV, CInt(Dato), True)
        ' Koder_OK set by Tjek_DGVKoder must be "Ja" for anything to be saved; otherwise the panel
        ' stays open.
        If MTTKoder_indsat_Funk.Koder_OK <> "Ja" Then Return False
        Dim Ny As String = RetEkstra
        For Each r As DataGridViewRow In MTTKoderRetteDGV.Rows
            Dim Kode As String = If(r.Cells("Kode").Value, "").ToString.Trim
            Dim Tj As String = If(r.Cells(5).Value, "").ToString.Trim, Afd As String = If(r.Cells("Afd").Value, "").ToString.Trim
            ' The service code and department are added only when one is set: code A with
            ' department 300 becomes "A\\300".
            If Tj & Afd <> "" Then Kode &= "\" & Tj & "\" & Afd
            ' Colons are removed from the times, so "07:00" is stored as "0700".
            Ny &= "|" & If(r.Cells("Fra").Value, "").ToString.Replace(":", "") & "|" & If(r.Cells("Til").Value, "").ToString.Replace(":", "") & "|" & Kode
        Next
        ' Only "Error" counts as a failure; the 0 answer of GemKoder is treated as saved.
        If CStr(GemKoder(Plannr, Id1, If(DataGridView1.Rows(RetRow).Cells(RetCol).Tag, "").ToString, Ny, Dato, True, "", TextBox_andringer.Text, False, "")) = "Error" Then Return False
        ' The mail lists the new codes with the outer "|" trimmed.
        If Send_kode_til_bruger.Checked Then MTTKoder_indsat_Funk.Send_mail_til_bruger(CInt(Id1), "Dine koder " & Dag.Text & ": " & Ny.Trim("|"c), TextBox_andringer.Text, "Ændring i din plan")
        UdfyldData(CInt(Dato), 1)
        Normtimer(True, CInt(Dato), "," & Id1 & ",", True)
        Return True
    End Function

    Private Sub GemKoder1_Click(sender As Object, e As EventArgs) Handles GemKoder1.Click
        If GemKoderPanel() Then Panel2.Visible = False
    End Sub

    Private Sub CancelKoder_Click(sender As Object, e As EventArgs) Handles CancelKoder.Click
        Panel2.Visible = False
    End Sub

    Private Sub GaaTilFunkButton_Click(sender As Object, e As EventArgs) Handles GaaTilFunkButton.Click
        Panel2.Visible = False
        AabnFunktioner(RetRow - 1, RetCol)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim Row As Integer = RetRow, Col As Integer = RetCol
        ' Panel1 opens on the function line only when the codes were saved.
        If Not GemKoderPanel() Then Exit Sub
        Panel2.Visible = False
        AabnFunktioner(Row - 1, Col)
    End Sub

    Private Sub ADDrow_Click(sender As Object, e As EventArgs) Handles ADDrow.Click
        AddingNewLine = True
        ' A new line carries the Id1 in its first column and the cursor goes to Fra.
        Dim r As Integer = MTTKoderRetteDGV.Rows.Add(DataGridView1.Rows(RetRow).HeaderCell.Tag, "", "", "")
        AddingNewLine = False
        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(r).Cells("Fra")
    End Sub

    Private Sub AddRowBefore_Click(sender As Object, e As EventArgs) Handles AddRowBefore.Click
        ' The new line goes before the current one, or at the top when there is none.
        Dim r As Integer = If(MTTKoderRetteDGV.CurrentRow Is Nothing, 0, MTTKoderRetteDGV.CurrentRow.Index)
        AddingNewLine = True
        MTTKoderRetteDGV.Rows.Insert(r, DataGridView1.Rows(RetRow).HeaderCell.Tag, "", "", "")
        AddingNewLine = False
        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(r).Cells("Fra")
    End Sub

    ''' <summary>A paying department other than the employee's own is typed in the Afd column.</summary>
    Private Sub AfvigendeBetaler_CheckedChanged(sender As Object, e As EventArgs) Handles AfvigendeBetaler.CheckedChanged
        ' The column may not exist before AabnKoder has built the grid for the first time.
        If MTTKoderRetteDGV.Columns.Contains("Afd") Then MTTKoderRetteDGV.Columns("Afd").Visible = AfvigendeBetaler.Checked
    End Sub

    ''' <summary>The code log (Ugeplan.Log) of the employee on the day.</summary>
    Private Sub Log_se_Click(sender As Object, e As EventArgs) Handles Log_se.Click
        Dim Id1 As String = DataGridView1.Rows(RetRow).HeaderCell.Tag.ToString
        Dim ds As DataSet = SQL_conV2("SELECT TOP 1 Log FROM Ugeplan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Log", "Plan_new_OversigtLon Log_se",
            {New SqlClient.SqlParameter("@Dato", CInt(DataGridView1.Columns(RetCol).Tag)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", Val(Plannr))})
        Log_textbox.Text = ""
        If ds.Tables("Log").Rows.Count > 0 Then
            ' Entries are separated by Chr(255) and fields by Chr(254). Entries with five or more
            ' fields whose first field is this Id1 are listed, the fifth field named through
            ' Id1toID.
            For Each l As String In ds.Tables("Log").Rows(0)("Log").ToString.Split(Chr(255))
                Dim f() As String = l.Split(Chr(254))
                If f.Length > 4 AndAlso f(0) = Id1 Then Log_textbox.Text &= f(3) & " " & Id1toID(f(4), "") & ": " & f(1) & " (" & f(2) & ")" & vbCrLf
            Next
        End If
        If Log_textbox.Text = "" Then Log_textbox.Text = "Ingen ændringer"
        Log_textbox.Visible = True
        Log_textbox.BringToFront()
    End Sub

    Private Sub Log_textbox_Click(sender As Object, e As EventArgs) Handles Log_textbox.Click
        Log_textbox.Visible = False
    End Sub

    ''' <summary>The code clicked in DGVkoder goes into the current line (a new one if none).</summary>
    Private Sub DGVkoder_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVkoder.CellClick, DGVkoder.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        ' With no current line, ADDrow adds one and makes it current.
        If MTTKoderRetteDGV.CurrentRow Is Nothing Then ADDrow.PerformClick()
        MTTKoderRetteDGV.CurrentRow.Cells("Kode").Value = DGVkoder.Rows(e.RowIndex).Cells("Kode").Value
        ' Tjek_Til_Fra_READONLY then sets the line's Fra and Til for the picked code.
        MTTKoder_indsat_Funk.Tjek_Til_Fra_READONLY(Me, e.RowIndex, MTTKoderRetteDGV.CurrentRow.Index)
    End Sub

    ''' <summary>Fra and Til are not typed for a code that takes no times (grey).</summary>
    Private Sub MTTKoderRetteDGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles MTTKoderRetteDGV.CellBeginEdit
        Dim n As String = MTTKoderRetteDGV.Columns(e.ColumnIndex).Name
        ' LightGray is the marker for a code without times; editing those cells is cancelled.
        If (n = "Fra" OrElse n = "Til") AndAlso MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.LightGray Then e.Cancel = True
    End Sub

    Private Sub MTTKoderRetteDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellContentClick
        ' A click in the Slet column removes its line at once.
        If e.RowIndex >= 0 AndAlso MTTKoderRetteDGV.Columns(e.ColumnIndex).Name = "Slet" Then MTTKoderRetteDGV.Rows.RemoveAt(e.RowIndex)
    End Sub

    Private Sub MTTKoderRetteDGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellEndEdit
        Dim n As String = MTTKoderRetteDGV.Columns(e.ColumnIndex).Name
        ' Fra and Til are reformatted by FormaterTid as soon as editing ends.
        If n = "Fra" OrElse n = "Til" Then MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = FormaterTid(If(MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString)
    End Sub

    ''' <summary>Entering a line's code shows that code in DGVkoder.</summary>
    Private Sub MTTKoderRetteDGV_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellEnter
        If MTTKoderRetteDGV.Columns(e.ColumnIndex).Name <> "Kode" OrElse Not DGVkoder.Columns.Contains("Kode") Then Exit Sub
        Dim Kode As String = If(MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString
        For Each r As DataGridViewRow In DGVkoder.Rows
            ' An empty code selects nothing; the first row with the same code is selected and
            ' scrolled to the top.
            If If(r.Cells("Kode").Value, "").ToString = Kode AndAlso Kode <> "" Then
                DGVkoder.ClearSelection()
                r.Selected = True
                DGVkoder.FirstDisplayedScrollingRowIndex = r.Index
                Exit For
            End If
        Next
    End Sub

    ''' <summary>The delete column shows an "X" instead of an empty image.</summary>
    Private Sub MTTKoderRetteDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles MTTKoderRetteDGV.CellPainting
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse MTTKoderRetteDGV.Columns(e.ColumnIndex).Name <> "Slet" Then Exit Sub
        ' The background is painted and the red X drawn centred; Handled stops the default
        ' painting of the cell.
        e.PaintBackground(e.CellBounds, True)
        TextRenderer.DrawText(e.Graphics, "X", MTTKoderRetteDGV.Font, e.CellBounds, Color.Red, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        e.Handled = True
    End Sub

    Private Sub MTTKoderRetteDGV_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles MTTKoderRetteDGV.EditingControlShowing
        ' Removing before adding keeps one handler on the editing control, which the grid can
        ' reuse from cell to cell.
        RemoveHandler e.Control.KeyPress, AddressOf Plan_funk.MTTKoderRetteDGV_txtTelNo_KeyPress
        AddHandler e.Control.KeyPress, AddressOf Plan_funk.MTTKoderRetteDGV_txtTelNo_KeyPress
    End Sub

    Private Sub MTTKoderRetteDGV_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MTTKoderRetteDGV.KeyPress
        ' Enter saves the codes, as the GemKoder button.
        If e.KeyChar = ChrW(13) Then GemKoder1.PerformClick()
    End Sub

    ''' <summary>Recode panel for the selected days of the current code line.</summary>
    Private Sub VisTransCodePanel()
        CheckBoxOpenAbcens.Checked = False
        ' The pickers are bounded by the first and last shown day, and both start on the current
        ' cell's day.
        DateTimePickerFrom.MinDate = datetodato(DataGridView1.Columns(0).Tag, "")
        DateTimePicker2.MaxDate = datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag, "")
        DateTimePickerFrom.Value = datetodato(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, "")
        DateTimePicker2.Value = DateTimePickerFrom.Value
        ' All codes are listed, not only the absence codes.
        LoadListTransCode(False)
        ListViewTransCodeSetCode("790")
        Button5.Text = "Omkod"
        TextBoxTransCode.Text = ""
        TransCodePanel.Visible = True
        TransCodePanel.BringToFront()
        TextBoxTransCode.Focus()
    End Sub

    Private Sub TextBoxTransCode_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTransCode.TextChanged
        ListViewTransCode.SelectedItems.Clear()
        ' Each change clears the selection and selects by the typed text; an empty text leaves
        ' nothing selected.
        If TextBoxTransCode.Text.Trim <> "" Then ListViewTransCodeSetCode(TextBoxTransCode.Text.Trim)
        TextBoxTransCode.Focus()
    End Sub

    Private Sub TextBoxTransCode_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxTransCode.KeyDown, ListViewTransCode.KeyDown
        ' Enter runs the recode, Escape hides the panel, and Down moves from the text box into the
        ' list.
        If e.KeyCode = Keys.Enter Then Button5.PerformClick() : e.Handled = True
        If e.KeyCode = Keys.Escape Then TransCodePanel.Visible = False
        If e.KeyCode = Keys.Down AndAlso sender Is TextBoxTransCode Then ListViewTransCode.Focus()
    End Sub

    Private Sub ListViewTransCode_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListViewTransCode.MouseDoubleClick
        Button5.PerformClick()
    End Sub

    ''' <summary>The whole view as tab-separated text with headers on the clipboard.</summary>
    Private Sub TilUdklipsholderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TilUdklipsholderToolStripMenuItem.Click
        ' Every cell is selected to copy the whole view with headers, and the selection is cleared
        ' afterwards, so the user's selection is not kept.
        DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        DataGridView1.SelectAll()
        Dim Data As DataObject = DataGridView1.GetClipboardContent()
        If Data IsNot Nothing Then Clipboard.SetDataObject(Data)
        DataGridView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Started by the week arrows so several clicks load once: loads the week of the calendar
    ''' date.
    ''' </summary>
    Private Sub TimerWeekChange_Tick(sender As Object, e As EventArgs) Handles TimerWeekChange.Tick
        ' The timer disables itself so a burst of clicks loads once, from the calendar's current
        ' date.
        TimerWeekChange.Enabled = False
        MonthCalendar1_DateChanged(MonthCalendar1, New DateRangeEventArgs(MonthCalendar1.SelectionStart, MonthCalendar1.SelectionStart))
    End Sub
#End Region

    ''' <summary>The saldi rows line up with the view's rows (see DataGridView1_Scroll): a click goes to the employee's line.</summary>
    Private Sub dgvSaldiBig_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvSaldiBig.CellMouseClick
        ' Rows that are out of range or hidden are ignored; otherwise the current column is kept
        ' and only the row changes.
        If e.RowIndex < 0 OrElse e.RowIndex >= DataGridView1.Rows.Count OrElse Not DataGridView1.Rows(e.RowIndex).Visible Then Exit Sub
        Dim c As Integer = If(DataGridView1.CurrentCell Is Nothing, 0, DataGridView1.CurrentCell.ColumnIndex)
        DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(c)
    End Sub
End Class
