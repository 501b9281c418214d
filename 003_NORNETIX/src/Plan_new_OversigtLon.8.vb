' Partial form class that keeps a week-plan grid in step with the Ugeplan table and applies
' course, holiday and absence codes to one person's day. Indsat_I_Kursus_ferie_fri looks the codes
' up in ParameterMttKoder_Helligdage, hands them to Plan_funk.Fordel_efter_koder when the plan is
' open, and paints the grid cell when it is closed. Two timers start BackgroundWorker1. Its DoWork
' compares change stamps per date column and collects an OR-joined filter in OpdaterDates, and its
' completion handler feeds that filter to UpdateDataFromUgeplan, which patches the Shared
' dsUgePlanLoaded. A separate worker polls which user currently occupies each day and marks the
' column headers.
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form. When True, Indsat_I_Kursus_ferie_fri skips function
    ''' distribution and instead writes the absence text into the grid cell.
    ''' </summary>
    Public Shared ClosedUgeplan As Boolean
    ''' <summary>
    ''' Shared loaded copy of the Ugeplan rows. UpdateDataFromUgeplan overwrites its rows in place,
    ''' so its table must carry Dato, andret, andret_af, Godkendt and one "r"+Nr column for each
    ''' Plan1 row.
    ''' </summary>
    Public Shared dsUgePlanLoaded As DataSet
    ''' <summary>
    ''' Set by Opdate_From_Plannew and cleared by TimerUpdateFromPlan_new_Tick once a check has
    ''' started. While it is True, the one-minute tick stands aside.
    ''' </summary>
    Public Shared UpdateKontrol As Boolean
    ''' <summary>
    ''' When True, UpdateDataFromUgeplan refreshes the first date-matching row even if its change
    ''' stamps are equal, then clears the flag.
    ''' </summary>
    Public Shared UpdateKontrolForces As Boolean

    Public Sub Indsat_I_Kursus_ferie_fri(DsUgeplanAdmin1 As DataSet, Planid As Integer, Id1 As String, Dat As Integer, Koder As String, ByRef RemovedFunction As String, Optional RemoveWithoutAsk As Boolean = False, Optional InsertTextAfter As String = "", Optional FromForm As String = "")
        ' The split list is read in triples from index 2 onward. Elements Index and Index+1 are
        ' later formatted as times, and Index+2 holds the code.
        Dim Koderliste() As String = Plan_funk.Differencer_Koder(Id1 & "|" & Koder, Planid, Dat).ToString().Split("|"c)
        ' The list starts with a comma and each category is appended with a trailing comma (for
        ' example ",1,3,"), so InStr with ",n," matches whole categories only.
        Dim Kategorier As String = ","
        Dim KodeIndex As Integer = 0
        Dim Index As Integer = 2
        Dim Fravaer As String = ""
        Dim AlleKoder As String = ""
        Dim RowIndex, ColIndex As Integer

        Do While Index < Koderliste.Count()
            ' The loop has no exit on a match, so every MTTKoder row whose column 1 equals the
            ' converted code appends its category. Duplicate table rows therefore append it more
            ' than once.
            For KodeIndex = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                If ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 1).ToLower() = Plan_funk.ConvertToNewCode(Koderliste(Index + 2).ToLower()) Then
                    ' Codes 852, 853, 866 and 850 contribute nothing once a category-3 code has
                    ' already been recorded for this call.
                    If InStr(",852,853,866,850,", "," & Plan_funk.SplitCode1(Koderliste(Index + 2), "Code").ToLower() & ",") > 0 AndAlso InStr("," & Kategorier & ",", ",3,") > 0 Then
                        Exit For
                    End If
                    Kategorier = Kategorier & ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 4) & ","
                    ' AndAlso binds tighter than OrElse, so this reads: closed plan and category
                    ' 2, or closed plan and category 3. CDbl throws if column 4 is not numeric.
                    If ClosedUgeplan AndAlso CDbl(ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 4)) = 2 OrElse ClosedUgeplan AndAlso CDbl(ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 4)) = 3 Then
                        ' Four fields are stored per code (two times, code, column-3 description),
                        ' which is why the display loop below steps through Dele by 4.
                        Fravaer += Koderliste(Index) & "|" & Koderliste(Index + 1) & "|" & Plan_funk.SplitCode1(Koderliste(Index + 2), "Code").ToLower() & "|" & ParameterMttKoder_Helligdage.MTTKoder(KodeIndex, 3) & "|"
                    End If
                    If ClosedUgeplan Then
                        AlleKoder += Koderliste(Index) & "|" & Koderliste(Index + 1) & "|" & Plan_funk.SplitCode1(Koderliste(Index + 2), "Code").ToLower() & "|"
                    End If
                End If
            Next
            Index += 3
        Loop

        ' For an open plan with a category-1 code, the first Plan1 row with Fremmode_kategori 1
        ' whose Funktions_Start..Funktions_Slut span covers Dat supplies the function number. Id1
        ' is then distributed for the single day Dat..Dat.
        If Not ClosedUgeplan AndAlso InStr(Kategorier, ",1,") > 0 Then
            Dim FunktionNr As Integer = 0
            For r As Integer = 0 To DsUgeplanAdmin1.Tables("Plan1").Rows.Count - 1
                If DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Fremmode_kategori").ToString() = "1" AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Start").ToString()) <= Dat AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Slut").ToString()) >= Dat Then
                    FunktionNr = CInt(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Nr").ToString())
                    Exit For
                End If
            Next
            ' FunktionNr stays 0 when no row covers Dat, and then no distribution happens.
            If FunktionNr > 0 Then
                Plan_funk.Fordel_efter_koder(CStr(Planid), Dat, Dat, FunktionNr, Id1, "", True, False, False, False, False, "", InsertTextAfter, False)
            End If
        End If

        If Not ClosedUgeplan AndAlso InStr(Kategorier, ",2,") > 0 Then
            Dim FunktionNr As Integer = 0
            For r As Integer = 0 To DsUgeplanAdmin1.Tables("Plan1").Rows.Count - 1
                If DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Fremmode_kategori").ToString() = "2" AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Start").ToString()) <= Dat AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Slut").ToString()) >= Dat Then
                    FunktionNr = CInt(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Nr").ToString())
                    Exit For
                End If
            Next
            ' Unlike the category 1 and 3 branches, this call is made without a FunktionNr > 0
            ' test, so it passes 0 when no Plan1 row matched.
            Plan_funk.Fordel_efter_koder(CStr(Planid), Dat, Dat, FunktionNr, Id1, "", True, False, False, False, False, "", InsertTextAfter, False)
        End If

        If Not ClosedUgeplan AndAlso InStr(Kategorier, ",3,") > 0 Then
            Dim FunktionNr As Integer = 0
            For r As Integer = 0 To DsUgeplanAdmin1.Tables("Plan1").Rows.Count - 1
                If DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Fremmode_kategori").ToString() = "3" AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Start").ToString()) <= Dat AndAlso CDbl(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Funktions_Slut").ToString()) >= Dat Then
                    FunktionNr = CInt(DsUgeplanAdmin1.Tables("Plan1").Rows(r)("Nr").ToString())
                    Exit For
                End If
            Next
            If FunktionNr > 0 Then
                Plan_funk.Fordel_efter_koder(CStr(Planid), Dat, Dat, FunktionNr, Id1, "", True, False, False, False, False, "", InsertTextAfter, False)
            End If
        End If

        ' -1 marks "not found". The grid is touched only when both the person row and the date
        ' column exist.
        RowIndex = -1
        ColIndex = -1
        ' Each person occupies three grid rows. The first row's header Tag holds Id1, and
        ' RowIndex+1 is the row whose background shows the absence colour.
        For r As Integer = 0 To DataGridView1.Rows.Count - 1 Step 3
            If DataGridView1.Rows(r).HeaderCell.Tag & "" = Id1 Then
                RowIndex = r
                Exit For
            End If
        Next
        For col As Integer = 0 To DataGridView1.Columns.Count - 1
            ' Column Tags hold date numbers, the same values BG_DoWork uses as the Dato range, and
            ' the Object-to-Integer comparison is late-bound.
            If DataGridView1.Columns(col).Tag = Dat Then
                ColIndex = col
                Exit For
            End If
        Next

        If RowIndex > -1 AndAlso ColIndex > -1 Then
            Dim ProjektFarve As Boolean
            If InStr(Kategorier, ",2,") > 0 OrElse InStr(Kategorier, ",3,") > 0 Then
                Dim Tekst As String = ""
                Dim Farve As Color = Color.LightYellow
                ' With an empty Fravaer (always the case for an open plan), the split gives one
                ' empty element, and the Length = 1 test below leaves Tekst empty. "a|b|c|d|"
                ' gives four elements and one pass with n = 0.
                Dim Dele() As String = Fravaer.TrimEnd("|"c).Split("|"c)
                For n As Integer = 0 To Dele.Length - 1 Step 4
                    If Dele.Length = 1 Then
                        Exit For
                    End If
                    If Tekst <> "" Then
                        Tekst &= vbCrLf
                    End If
                    ' A single description containing "ferie" switches the whole cell to
                    ' ErrorColorFerie. Otherwise it stays LightYellow.
                    If InStr(Dele(n + 3).ToLower(), "ferie") > 0 Then
                        Farve = ErrorColorFerie
                    End If
                    ' A user whose Super contains "-Plannr-", or the person themself, sees the
                    ' description. Others see it only if it is a substring of the pipe-joined list
                    ' below; anything else is shown as "###".
                    If Plan_funk.Logon_user IsNot Nothing AndAlso InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "-") > 0 OrElse Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Id1 = CDbl(Id1) Then
                        Tekst = Tekst & DatoHelper.FormaterTid(Dele(n + 0)) & " - " & DatoHelper.FormaterTid(Dele(n + 1)) & " " & Dele(n + 3)
                    ElseIf InStr("kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|tj.fri iht overenskomst|ferie|ferie 6.uge|vet", Dele(n + 3).ToLower()) > 0 Then
                        Tekst = Tekst & DatoHelper.FormaterTid(Dele(n + 0)) & " - " & DatoHelper.FormaterTid(Dele(n + 1)) & " " & Dele(n + 3)
                    Else
                        Tekst = Tekst & DatoHelper.FormaterTid(Dele(n + 0)) & " - " & DatoHelper.FormaterTid(Dele(n + 1)) & " ###"
                    End If
                Next
                ' Text is written only for a closed plan, but the colour row is set in both cases.
                If ClosedUgeplan Then
                    DataGridView1.Rows(RowIndex).Cells(ColIndex).Value = Tekst
                End If
                DataGridView1.Rows(RowIndex + 1).Cells(ColIndex).Style.BackColor = Farve
            ElseIf ClosedUgeplan Then
                ' A closed plan with no category 2 or 3 code clears the cell text.
                DataGridView1.Rows(RowIndex).Cells(ColIndex).Value = ""
            End If

            ' The project-colour handling applies only when ShowCodeAndPay is on, the lookup has
            ' entries, and the row header value is Chr(255).
            ProjektFarve = ShowCodeAndPay AndAlso ProjectNumber.ProjectColorLookup.Count > 0 AndAlso DataGridView1.Rows(RowIndex).HeaderCell.Value IsNot Nothing AndAlso DataGridView1.Rows(RowIndex).HeaderCell.Value.ToString() = Chr(255)
            If ProjektFarve Then
                ' Project-coloured cells are set not to wrap, so AutoResizeRow does not size them
                ' by wrapping. Their height is corrected by the line count further down.
                For col As Integer = 0 To DataGridView1.Columns.Count - 1
                    If DataGridView1.Rows(RowIndex).Cells(col).Value IsNot Nothing Then
                        If CellHasProjectColor(DataGridView1.Rows(RowIndex).Cells(col).Value.ToString()) Then
                            DataGridView1.Rows(RowIndex).Cells(col).Style.WrapMode = DataGridViewTriState.False
                        Else
                            DataGridView1.Rows(RowIndex).Cells(col).Style.WrapMode = DataGridViewTriState.True
                        End If
                    Else
                        DataGridView1.Rows(RowIndex).Cells(col).Style.WrapMode = DataGridViewTriState.True
                    End If
                Next
            End If
            DataGridView1.AutoResizeRow(RowIndex)
            If ProjektFarve Then
                ' Counts the non-blank lines in project-coloured cells, splitting on CRLF, CR or
                ' LF, and keeps the largest count.
                Dim MaxLinjer As Integer = 1
                For col As Integer = 0 To DataGridView1.Columns.Count - 1
                    If DataGridView1.Rows(RowIndex).Cells(col).Value IsNot Nothing Then
                        Dim CellTekst As String = DataGridView1.Rows(RowIndex).Cells(col).Value.ToString()
                        If CellHasProjectColor(CellTekst) Then
                            Dim Linjer() As String = CellTekst.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
                            Dim AntalLinjer As Integer = Linjer.Where(Function(l) l.Trim() <> "").Count()
                            If AntalLinjer > MaxLinjer Then
                                MaxLinjer = AntalLinjer
                            End If
                        End If
                    End If
                Next
                If MaxLinjer > 1 Then
                    Dim CellFont As Font = DataGridView1.DefaultCellStyle.Font
                    ' Falls back to a fixed font when the grid's default style has none, so the
                    ' measurement below always has a font.
                    If CellFont Is Nothing Then
                        CellFont = New Font("Microsoft Sans Serif", 8.0F)
                    End If
                    ' "Xg" covers both ascender and descender. With 3 lines at 13 px, the wanted
                    ' height is 3*13+4 = 43. The row is only ever grown, never shrunk.
                    Dim LinjeHojde As Integer = TextRenderer.MeasureText("Xg", CellFont, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.SingleLine).Height
                    Dim OnsketHojde As Integer = MaxLinjer * LinjeHojde + 4
                    If DataGridView1.Rows(RowIndex).Height < OnsketHojde Then
                        DataGridView1.Rows(RowIndex).Height = OnsketHojde
                    End If
                End If
            End If
        End If

        ' Runs for category 2 or 3 whether or not the plan is closed or the grid cell was found.
        ' RemovedFunction is passed ByRef, so the caller sees what was removed.
        If InStr(Kategorier, ",2,") > 0 OrElse InStr(Kategorier, ",3,") > 0 Then
            Plan_funk.RemoveIfCodeNotFit(Me, Kategorier, Dat, Id1, Planid, RemovedFunction, ShowCodeAndPay, RemoveWithoutAsk, FromForm, Nothing, Nothing)
        End If
    End Sub

    Public Sub Opdate_From_Plannew(Plannew_plannr As Integer)
        ' Acts only once the form is created and the plan number matches. Stopping the one-minute
        ' timer leaves the next TimerUpdateFromPlan_new tick to run the check.
        If Me.Created AndAlso Plannew_plannr = CDbl(Plannr) Then
            UpdateKontrol = True
            TimerUpdateEvery1min.Enabled = False
        End If
    End Sub

    Private Sub TimerUpdateFromPlan_new_Tick() Handles TimerUpdateFromPlan_new.Tick
        ' The flag is cleared only when a run actually starts, so a tick blocked by a busy worker,
        ' a pending OpdaterDates or the checked FunktionCheckBox retries on the next tick.
        If UpdateKontrol AndAlso Not BackgroundWorker1.IsBusy AndAlso OpdaterDates = "" AndAlso Not FunktionCheckBox.Checked Then
            BackgroundWorker1.RunWorkerAsync()
            UpdateKontrol = False
        End If
    End Sub

    Private Sub BG_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' A numeric Tag on column 0 shows the date columns exist. The query range runs from the
        ' first column's Tag to the last one's.
        If IsNumeric(DataGridView1.Columns(0).Tag) Then
            ' Single quotes in Lokalnogle are doubled for the SQL literal. The Tags and Plannr are
            ' concatenated as they are.
            Dim Sql As String = "SELECT andret,Dato,Godkendt FROM Ugeplan where Dato >= " & DataGridView1.Columns(0).Tag & " and Dato <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr & " order by Dato"
            Dim ds As New DataSet
            ds = connect_db.SQL_con(Sql, "Ugeplan", "Plan_new_oversigt", Nothing, False, True, "", "")
            For col As Integer = 0 To DataGridView1.Columns.Count - 1
                For r As Integer = 0 To ds.Tables("Ugeplan").Rows.Count - 1
                    If ds.Tables("Ugeplan").Rows(r)("Dato").ToString() = DataGridView1.Columns(col).Tag Then
                        ' Same andret and same Godkendt means nothing changed and the date is
                        ' skipped. Same andret with a changed Godkendt is queued only for a Monday
                        ' column. A different andret is always queued.
                        If ds.Tables("Ugeplan").Rows(r)("andret").ToString() = LastUpdate(col) Then
                            If ds.Tables("Ugeplan").Rows(r)("Godkendt").ToString() = Godkendt(col) Then
                                Continue For
                            End If
                            If DatoHelper.datetodato(CStr(DataGridView1.Columns(col).Tag), "").DayOfWeek <> DayOfWeek.Monday Then
                                Continue For
                            End If
                        End If
                        ' Clauses are joined with " or "; SQL's AND binds tighter than OR, so each
                        ' "Dato = X and Lnogle = ... and Aplan = ..." stays grouped. A non-empty
                        ' OpdaterDates also blocks both timers from starting new runs.
                        If OpdaterDates <> "" Then
                            OpdaterDates &= " or "
                        End If
                        OpdaterDates &= " Dato = " & ds.Tables("Ugeplan").Rows(r)("Dato").ToString() & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub BG_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The one-minute timer is re-enabled after every run.
        If OpdaterDates <> "" Then
            UpdateDataFromUgeplan(OpdaterDates)
            OpdaterDates = ""
        End If
        TimerUpdateEvery1min.Enabled = True
    End Sub

    Public Sub UpdateDataFromUgeplan(Where As String)
        ' Where is appended unchanged, so callers must pass a complete SQL condition such as the
        ' one built in BG_DoWork.
        Dim Sql As String = "SELECT * FROM Ugeplan where " & Where & "  order by Dato"
        Dim ds As New DataSet
        ds = connect_db.SQL_con(Sql, "Ugeplan", "Plan_new_oversigt", Nothing, False, True, "", "")
        Dim Opdateret As Boolean = False
        For r As Integer = 0 To ds.Tables("Ugeplan").Rows.Count - 1
            For l As Integer = 0 To dsUgePlanLoaded.Tables("Ugeplan").Rows.Count - 1
                ' A is contained in B, so the test reduces to: same Dato, and either andret_af
                ' differs or UpdateKontrolForces is set. A change in andret alone does not trigger
                ' a refresh here.
                If ds.Tables("Ugeplan").Rows(r)("Dato").ToString() = dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Dato").ToString() AndAlso dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("andret").ToString() <> ds.Tables("Ugeplan").Rows(r)("andret").ToString() AndAlso dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("andret_af").ToString() <> ds.Tables("Ugeplan").Rows(r)("andret_af").ToString() OrElse (ds.Tables("Ugeplan").Rows(r)("Dato").ToString() = dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Dato").ToString() AndAlso dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("andret_af").ToString() <> ds.Tables("Ugeplan").Rows(r)("andret_af").ToString() OrElse ds.Tables("Ugeplan").Rows(r)("Dato").ToString() = dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Dato").ToString() AndAlso UpdateKontrolForces) Then
                    ' Only the first refreshed row is forced. Later dates in the same call need a
                    ' differing andret_af.
                    If UpdateKontrolForces Then
                        UpdateKontrolForces = False
                    End If
                    ' andret is stored with "/" turned into "-" and "." into ":".
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("andret") = ds.Tables("Ugeplan").Rows(r)("andret").ToString().Replace("/", "-").Replace(".", ":")
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("andret_af") = ds.Tables("Ugeplan").Rows(r)("andret_af").ToString()
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Godkendt") = ds.Tables("Ugeplan").Rows(r)("Godkendt")
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Koder_I_Nornetix") = ds.Tables("Ugeplan").Rows(r)("Koder_I_Nornetix").ToString()
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Log") = ds.Tables("Ugeplan").Rows(r)("Log").ToString()
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Bruger") = ds.Tables("Ugeplan").Rows(r)("Bruger").ToString()
                    ' Copies one "r"+Nr column for each Plan1 row. Both tables must have those
                    ' columns, or the indexer throws.
                    For p As Integer = 0 To DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
                        dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("r" & DsUgeplanAdmin.Tables("Plan1").Rows(p)("Nr")) = ds.Tables("Ugeplan").Rows(r)("r" & DsUgeplanAdmin.Tables("Plan1").Rows(p)("Nr")).ToString()
                    Next
                    Opdateret = True
                    ' UdfyldData redraws just this date. Exit For stops at the first loaded row
                    ' with that Dato.
                    UdfyldData(CInt(dsUgePlanLoaded.Tables("Ugeplan").Rows(l)("Dato").ToString()), 0, False, True, False)
                    Exit For
                End If
            Next
        Next
        ' Normtimer is recalculated once after all rows, and only when at least one row changed.
        If Opdateret Then
            Normtimer(True, 0, "0", True)
        End If
    End Sub

    Private Sub TimerUpdateEvery1min_Tick(sender As Object, e As EventArgs) Handles TimerUpdateEvery1min.Tick
        ' Skipped while UpdateKontrol is pending, so a requested update is started by
        ' TimerUpdateFromPlan_new_Tick instead.
        If Not UpdateKontrol AndAlso Not BackgroundWorker1.IsBusy AndAlso OpdaterDates = "" AndAlso Not FunktionCheckBox.Checked Then
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub TimerLocked_Tick() Handles TimerLocked.Tick
        ' The lock poll uses its own worker and does not depend on BackgroundWorker1 or
        ' OpdaterDates.
        If Not BackgroundWorkerLocked.IsBusy Then
            BackgroundWorkerLocked.RunWorkerAsync()
        End If
    End Sub

    Private Sub BackgroundWorkerLocked_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerLocked.DoWork
        If IsNumeric(DataGridView1.Columns(0).Tag) Then
            Dim Sql As String = "SELECT Dato,Bruger,Bruger_Logtid,andret FROM Ugeplan where Dato >= " & DataGridView1.Columns(0).Tag & " and Dato <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & Plannr & "  order by Dato"
            Dim ds As New DataSet
            ds = connect_db.SQL_con(Sql, "Ugeplan", "Plan_new_oversigt", Nothing, False, True, "", "")
            For r As Integer = 0 To ds.Tables("Ugeplan").Rows.Count - 1
                For col As Integer = 0 To DataGridView1.Columns.Count - 1
                    If ds.Tables("Ugeplan").Rows(r)("Dato").ToString() = DataGridView1.Columns(col).Tag Then
                        ' DoWork runs off the UI thread, so grid and array changes go through
                        ' Invoke. Invoke waits for the lambda, so the captured r and col are still
                        ' the current values.
                        Me.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                        ' Flags a column whose stored andret no longer matches LastUpdate, and
                        ' clears the flag otherwise.
                        If LastUpdate(col) <> ds.Tables("Ugeplan").Rows(r)("andret").ToString() Then
                            ChangeSinceLastUpdate(col) = "True"
                        Else
                            ChangeSinceLastUpdate(col) = ""
                        End If
                        ' When UgedagOptaget reports the day as taken from Bruger_Logtid, the
                        ' header Tag holds the Bruger id and the tooltip names that user.
                        ' Otherwise both are cleared.
                        If Plan_new_Oversigt_Funk.UgedagOptaget(ds.Tables("Ugeplan").Rows(r)("Bruger_Logtid").ToString()) Then
                            DataGridView1.Columns(col).HeaderCell.Tag = ds.Tables("Ugeplan").Rows(r)("Bruger").ToString()
                            If ds.Tables("Ugeplan").Rows(r)("Bruger").ToString() <> "" Then
                                DataGridView1.Columns(col).HeaderCell.ToolTipText = "Optaget af " & DatoHelper.Id1toNavn(ds.Tables("Ugeplan").Rows(r)("Bruger").ToString())
                            Else
                                DataGridView1.Columns(col).HeaderCell.ToolTipText = ""
                            End If
                        Else
                            DataGridView1.Columns(col).HeaderCell.Tag = ""
                            DataGridView1.Columns(col).HeaderCell.ToolTipText = ""
                        End If
                        End Sub))
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Header tags and tooltips change while the worker runs, so the grid is repainted afterwards.
    ''' </summary>
    Private Sub BackgroundWorkerLockedCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerLocked.RunWorkerCompleted
        DataGridView1.Refresh()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With FunktionCheckBox checked, the click re-runs the checkbox handler and resize instead
        ' of a full reload.
        If FunktionCheckBox.Checked Then
            FunktionCheckBox_CheckedChanged()
            Plan_new_Oversigt_Resize()
        Else
            ' Keeps the first visible column across the reload and restores it only if that index
            ' still exists.
            Dim ForsteKolonne As Integer = DataGridView1.FirstDisplayedScrollingColumnIndex
            Plan_new_Oversigt_Load(True, 0, False, True)
            If DataGridView1.Columns.Count > ForsteKolonne Then
                DataGridView1.FirstDisplayedScrollingColumnIndex = ForsteKolonne
            End If
        End If
        ' The NumericUpDown value is saved under "Oversigt_Weeks" on every click, in both
        ' branches.
        Write_to_file_txt.Write_value_to_txt("Oversigt_Weeks", NumericUpDown1.Value.ToString())
    End Sub

End Class
