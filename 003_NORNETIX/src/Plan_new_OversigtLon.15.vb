' Computes work-time rule conflicts for the employees shown in the plan grid on a background
' worker, then shows them when the worker completes. DoWork reads one employee record from every
' third grid row starting at row 1 and sends those employed in the period to
' Get_Broken_Rules.GetWorkBreaks as JSON. It stores each employee's conflict text in
' allPersonWorkRules, the combined text in AlleArbejdsKonflikter and a per-column split in
' AlleArbejdsKonflikterDagen, and the completion handler passes that shared state to
' Plan_arbejdtidsregler.ShowKonfliks. The rest of the file handles a plan-view popup, the
' shift-code toggle and a timer that keeps the form in front.
Imports System.ComponentModel
Imports Newtonsoft.Json

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so one value is held for all instances of this form.
    ''' </summary>
    Public Shared Overenskomst As String

    Private Sub BGWorkerRules_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWorkerRules.DoWork
        ' The argument is a comma list of employee Id1 values, possibly in brackets; for example
        ' "[12,7]" becomes "12,7". Empty means all employees, and only then is the result array
        ' reset.
        Dim MedarbejderEkstraFiltrering As String = e.Argument.ToString().Replace("[", "").Replace("]", "")
        If MedarbejderEkstraFiltrering = "" Then
            ReDim allPersonWorkRules(DataGridView1.Rows.Count - 1, 1)
        End If

        ' Grid headers belong to the UI thread, so the tooltip reset is marshalled through Invoke.
        Invoke(New Action(Sub()
                              For ColNr = 0 To DataGridView1.Columns.Count - 1
                                  DataGridView1.Columns(ColNr).HeaderCell.ToolTipText = ""
                              Next
                          End Sub))

        AlleArbejdsKonflikter = ""

        Dim NumberOfWeeksRules As Integer = 26

        Dim startdatosomdate As Date = DateTime.Now.AddYears(-1000)
        Dim datosoms As Date = DatoHelper.datetodato(DataGridView1.Columns(0).Tag, "")
        startdatosomdate = datosoms
        ' Sized for one entry per three-row employee block.
        Dim ShowConflikts(DataGridView1.Rows.Count / 3 - 1) As Object
        Dim ShowConflikts_count As Integer = 0

        For RowCount As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3

            Dim localSingleUser As New Norm.ReturnStruct
            localSingleUser = DataGridView1.Rows(RowCount).DefaultCellStyle.Tag

            ' Both sides are wrapped in commas so that for filter "12,7", id 7 matches ",12,7,"
            ' but id 17 does not.
            If MedarbejderEkstraFiltrering = "" OrElse InStr("," & MedarbejderEkstraFiltrering.Trim(","c) & ",", "," & localSingleUser.Id1 & ",") > 0 Then

                ' Employment is checked from 90 days before the first grid date to 26 weeks after
                ' it.
                If localSingleUser.Id1 > 0 AndAlso Plan_funk.Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(Plannr,
                localSingleUser.PlanAnsat, DatoHelper.datotodate(startdatosomdate.AddDays(-90)), DatoHelper.datotodate(startdatosomdate.AddDays(NumberOfWeeksRules * 7)),
                localSingleUser.SingleUser.PlanAnsatSD) = True Then

                    ShowConflikts(ShowConflikts_count) = New With {localSingleUser.Id1, localSingleUser.PlanAnsat, localSingleUser.LocalSingleRules, localSingleUser.ID, localSingleUser.SingleUser}
                    ShowConflikts_count += 1

                End If
            End If
            ' The Id1 is recorded for every row, even unchecked ones, so that later loops can map
            ' results back to rows.
            allPersonWorkRules(RowCount, 0) = localSingleUser.Id1
        Next

        ' Rules are evaluated from 28 days before the first grid date to 182 days after it.
        Dim Id1_PlanAnsat = JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(Get_Broken_Rules.GetWorkBreaks(JsonConvert.SerializeObject(ShowConflikts), ParameterGrouddata.Lokalnogle, Plannr, DatoHelper.datotodate(startdatosomdate.AddDays(-4 * 7)), DatoHelper.datotodate(startdatosomdate.AddDays(NumberOfWeeksRules * 7)), DatoHelper.datotodate(startdatosomdate.AddDays(-4 * 7)), DatoHelper.datotodate(startdatosomdate.AddDays(NumberOfWeeksRules * 7)), ParameterMttKoder_Helligdage.MTTKoder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, True, Nothing))

        AlleArbejdsKonflikter = ""
        For j As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
            ' Only the filtered employees lose their old conflicts; the others keep their earlier
            ' results.
            If MedarbejderEkstraFiltrering <> "" AndAlso InStr("," & MedarbejderEkstraFiltrering.Trim(","c) & ",", "," & allPersonWorkRules(j, 0) & ",") > 0 Then
                allPersonWorkRules(j, 1) = ""
            End If
        Next


        For ii = 0 To Id1_PlanAnsat.Count - 1

            If Id1_PlanAnsat(ii) Is Nothing = False Then
                AlleArbejdsKonflikter += Id1_PlanAnsat(ii).ArbejdsTiderKonflikter
                For j As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                    If allPersonWorkRules(j, 0) = Id1_PlanAnsat(ii).Id1 Then

                        allPersonWorkRules(j, 1) = Id1_PlanAnsat(ii).ArbejdsTiderKonflikter
                    End If

                Next
            End If
        Next

        If MedarbejderEkstraFiltrering <> "" Then
            For j As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                ' Conflicts kept from earlier runs for other employees are appended unless already
                ' present. The Id1 is compared with the whole filter string, so only a single-id
                ' filter excludes anyone here.
                If allPersonWorkRules(j, 1) IsNot Nothing AndAlso allPersonWorkRules(j, 1).ToString() <> "" AndAlso allPersonWorkRules(j, 0) <> MedarbejderEkstraFiltrering AndAlso InStr(AlleArbejdsKonflikter, allPersonWorkRules(j, 1)) = 0 Then
                    AlleArbejdsKonflikter += allPersonWorkRules(j, 1)
                End If
            Next
        End If

        Array.Clear(AlleArbejdsKonflikterDagen, 0, AlleArbejdsKonflikterDagen.Length)
        ' Entries are separated by "ÿ"; an entry belongs to a day when it contains that day's date
        ' number between pipes.
        Dim AlleArbejdsKonflikterArray() As String = AlleArbejdsKonflikter.Split("ÿ"c)
        For Column = 0 To DataGridView1.Columns.Count - 1

            Dim datoday As Integer = DatoHelper.datotodate(datosoms.AddDays(Column))

            AlleArbejdsKonflikterDagen(Column) = ""
            For Conflikt = 0 To AlleArbejdsKonflikterArray.Length - 1
                If InStr(AlleArbejdsKonflikterArray(Conflikt), "|" & datoday & "|") > 0 Then
                    AlleArbejdsKonflikterDagen(Column) += AlleArbejdsKonflikterArray(Conflikt) & "ÿ"
                End If
            Next
            AlleArbejdsKonflikterDagen(Column) = AlleArbejdsKonflikterDagen(Column).Trim({"ÿ"c})
        Next

    End Sub

    Private Sub BGWorkerRulesCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWorkerRules.RunWorkerCompleted
        ' A grid with one or no columns has no plan to mark.
        If DataGridView1.Columns.Count <= 1 Then
            Exit Sub
        End If
        If IsNumeric(DataGridView1.Columns(0).Tag) Then
            Plan_arbejdtidsregler.ShowKonfliks(AlleArbejdsKonflikter, Me, DatoHelper.datetodato(DataGridView1.Columns(0).Tag, ""), 6, "")
        End If

        ' Repaints so that cells pick up the new per-day conflict data.
        DataGridView1.Refresh()
    End Sub

    Private Sub ShowPlanForPerson(sender As Object, e As EventArgs)
        ' Owned by this form but not modal; the sender's Tag is read late-bound and handed to the
        ' new form.
        Dim f As New ShowPlanForUser With {
            .Owner = Me,
            .Tag = sender.tag
        }
        f.Show()
    End Sub

    Private Sub VisVagtkoder_CheckedChanged(sender As Object, e As EventArgs) Handles VisVagtkoder.CheckedChanged

        If Not pillVisVagtkoder Is Nothing Then pillVisVagtkoder.IsActive = VisVagtkoder.Checked
        ' The checkbox state is saved, then the grid is reloaded only if it has already been
        ' built.
        Write_to_file_txt.Write_value_to_txt("VisVagtkoder", VisVagtkoder.Checked.ToString)
        If DataGridView1.ColumnCount <> 0 Then
            Plan_new_Oversigt_Load(True, 0, False, True)

        End If
    End Sub

    Private Sub TimerBringMeToFront_Tick(sender As Object, e As EventArgs) Handles TimerBringMeToFront.Tick
        BringToFront()
        TimerBringMeToFrontTick += 1
        ' The form is raised on every tick and the timer stops itself after 195 ticks, resetting
        ' the counter for the next run.
        If TimerBringMeToFrontTick >= 195 Then
            TimerBringMeToFront.Enabled = False
            TimerBringMeToFrontTick = 0
        End If
    End Sub
End Class
