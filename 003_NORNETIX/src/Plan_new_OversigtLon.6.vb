' Fills the week overview grid for one plan, where each person has a block of three rows and each
' column is one date. UdfyldData either reloads the week plan and the requests (when DaysGet is
' positive, or when single-day view is on) or reuses the loaded dsUgePlanLoaded and redraws only
' the row for dat1. The passes run in order: per-date code text, colours and locking; function
' texts and colours taken from the plan's own cells; hiding blocks with no employed day; then
' spreading requests across their day span. The method depends on shared form state: column Tags
' hold date integers, the middle row of each block holds the user id in its header Tag, and
' AnsatParameter, Godkendt, LastUpdate, CellTagValue and ForesporgselParameter are indexed by grid
' row and column. Grid layout is suspended for the whole run and resumed in a Finally block.
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports NORNETIX.Plan_funk
Imports NORNETIX.Plan_Funk_Funk
Imports NORNETIX.Plan_new_Oversigt_Funk
Imports NORNETIX.DatoHelper
Imports NORNETIX.connect_db

Partial Public Class Plan_new_OversigtLon
    Inherits Form

    ''' <summary>
    ''' dat1 is the date integer to refresh and DaysGet is the span passed to the loaders.
    ''' ShowShortName goes straight to AddUpdateRemoveDataInFunction. LoadTextAfter = False hides
    ''' category 3 texts and shortens category 2 texts. BringToFront raises the form both before and
    ''' after the fill. In each three-row block, the top row p - 1 gets time lines and function
    ''' colours, the middle row p gets the code text, and the bottom row p + 1 gets the request
    ''' tables.
    ''' </summary>
    Private Sub UdfyldData(dat1 As Integer, DaysGet As Integer, Optional ShowShortName As Boolean = False, Optional LoadTextAfter As Boolean = True, Optional BringToFront As Boolean = True)
        ' Suspended here and resumed in the Finally block, so layout is restored on every exit,
        ' including the early Exit Sub and exceptions.
        DataGridView1.SuspendLayout()

        ' The shared StopWatch times the whole fill; its seconds are appended to StopWatch_tag
        ' near the end.
        StopWatch.Reset()
        StopWatch.Start()

        Try
            ' Records the run as "plan|date|span", so the timing can be matched to this call.
            Plan_Week_StopWatch = Plannr & "|" & dat1 & "|" & DaysGet
            StopWatch_tag = ""
            Array.Clear(ChangeSinceLastUpdate, 0, ChangeSinceLastUpdate.Length)
            Dim dsA As New DataSet
            Dim CellFirst As Integer = 0
            Dim CellLast As Integer = 0
            ' Drops functions whose end date lies before the first visible column. The loop runs
            ' backwards because RemoveAt shifts later rows down, and a forward loop would skip the
            ' row after each removal. Both sides compare as strings, which orders correctly only
            ' while the date numbers have the same number of digits.
            For q As Integer = DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1 To 0 Step -1
                If DataGridView1.Columns.Count > 0 Then
                    If DsUgeplanAdmin.Tables("Plan1").Rows(q)("Funktions_Slut").ToString < DataGridView1.Columns(0).Tag Then
                        DsUgeplanAdmin.Tables("Plan1").Rows.RemoveAt(q)
                    End If
                End If
            Next
            ' On a full reload, every loaded row is processed: CellFirst is 0 and CellLast is the
            ' last index, or 0 for an empty table. Otherwise only the row whose Dato equals dat1
            ' is processed; if no row matches, both bounds stay 0 and row 0 is used.
            If DaysGet > 0 OrElse (DaysGet = 0 AndAlso VisEnDag.Checked = True) Then
                dsUgePlanLoaded = GetDsUgeplan(Me, dat1, DaysGet, Plannr)
                CellLast = dsUgePlanLoaded.Tables("Ugeplan").Rows.Count - 1
                If CellLast = -1 Then CellLast = 0
                dsForesporgsel = GetDsForesporgsel(Me, dat1, DaysGet, Forespoergsel)
            Else
                For i As Integer = 0 To dsUgePlanLoaded.Tables("Ugeplan").Rows.Count - 1
                    If dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString = dat1.ToString Then
                        CellFirst = i
                        CellLast = i
                        Exit For
                    End If
                Next
            End If
            ' Super is searched for "-Plannr-" (full planner rights) or "-Plannr(" (rights whose
            ' end date FindUsersSuperPermitDateTo reads further down). Either form makes
            ' DataGridView2 editable, and the same two tests gate permissions throughout the
            ' method.
            If (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0) Then
                DataGridView2.ReadOnly = False
            End If
            If BringToFront Then Me.BringToFront()
            Dim sw As New Stopwatch
            Dim UserIdList As String = ""
            ' Blocks start at row 0 in steps of three, so the middle rows 1, 4, 7 … carry the user
            ' ids. The ids are joined with "-" and split back into cpcode for one bulk code
            ' lookup.
            For j As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                UserIdList += DataGridView1.Rows(j).HeaderCell.Tag & "-"
            Next
            Dim cpcode() As String = UserIdList.Trim("-").Split("-")
            Dim UserCodeArray(,) As String
            ' Columns on or after UserCodeTableFromDate read codes from the user code table
            ' instead of the week plan row. One call fetches them for all visible columns and
            ' users, indexed by column. The array it returns replaces the ReDim, and the per-day
            ' step below reads UserCodeArray(j, 0) only for such columns.
            If ParameterGrouddata.UserCodeTableFromDate <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag Then
                ReDim UserCodeArray(DataGridView1.Columns.Count - 1, 1)
                UserCodeArray = CodeToFromDB.GetUserCodeFromDB(DataGridView1.Columns.Count, cpcode, DataGridView1.Columns(0).Tag, True, False)
            End If

            ' Marks each middle row "True" when any OpenAbcenseArray entry (user id, start, end)
            ' belongs to that person and overlaps the view: its start is on or before the last
            ' column and its end on or after the first. Once a row is "True", the guard stops
            ' later entries from resetting it to "False".
            Dim OpenAbsenceRows(DataGridView1.Rows.Count - 1) As Object
            For n As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                For o As Integer = 0 To OpenAbcenseArray.GetLength(0) - 1
                    If (OpenAbsenceRows(n) = "False" OrElse OpenAbsenceRows(n) = Nothing) Then
                        If OpenAbcenseArray(o, 0) = DataGridView1.Rows(n).HeaderCell.Tag AndAlso OpenAbcenseArray(o, 1) <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag AndAlso OpenAbcenseArray(o, 2) >= DataGridView1.Columns(0).Tag Then
                            OpenAbsenceRows(n) = "True"
                        Else
                            OpenAbsenceRows(n) = "False"
                        End If
                    End If
                Next
            Next

            ' Main pass: for each processed week plan row, find the column with the same date,
            ' then rewrite all three rows of every person block in that column.
            If dsUgePlanLoaded.Tables("Ugeplan").Rows.Count > 0 Then
                For i As Integer = CellFirst To CellLast
                    ' A null code field would pass DBNull on to RemoveVIKAR_KODE_Oversigt, so it
                    ' is replaced with an empty string first.
                    If dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString = "" Then dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix") = ""
                    'Der indsættes en kode VIKAR_KODE, som markerer at denne celle tillader at der kan indsættes en person her - Denne fjernes nu igen.
                    dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix") = RemoveVIKAR_KODE_Oversigt(dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix"), dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato"))

                    For j As Integer = 0 To DataGridView1.Columns.Count - 1
                        If DataGridView1.Columns(j).Tag = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString Then
                            DataGridView1.Columns(j).HeaderCell.Tag = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Bruger").ToString
                            LastUpdate(j) = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("andret").ToString
                            ' Approval is kept per column. When it changes on a Monday column, the
                            ' value is copied to that column and the six that follow, so a whole
                            ' week shares one status. Godkendt must therefore reach index j + 6.
                            If Godkendt(j) <> dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Godkendt").ToString Then
                                If datetodato(DataGridView1.Columns(j).Tag).DayOfWeek = DayOfWeek.Monday Then
                                    For delta As Integer = 0 To 6
                                        Godkendt(j + delta) = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Godkendt").ToString
                                    Next
                                End If
                            End If
                            ' When the view starts mid-week, the first column has no Monday row in
                            ' the loaded data, so that week's Monday is queried from Ugeplan to
                            ' learn its approval. Quotes in Lokalnogle are doubled so the value
                            ' stays inside its SQL string literal.
                            If j = 0 AndAlso i = CellFirst AndAlso Godkendt(j) = "" Then
                                If datetodato(DataGridView1.Columns(j).Tag).DayOfWeek <> DayOfWeek.Monday Then
                                    Dim u As Integer = datotodate(FindFirstDateInWeek(datetodato(DataGridView1.Columns(j).Tag)))
                                    Dim strSQLbrugere As String = "SELECT TOP 1 Godkendt FROM Ugeplan where Dato  = " & u & "   and Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and Aplan = " & Plannr & " order by Dato"
                                    dsA = New DataSet
                                    dsA = SQL_con(strSQLbrugere, "Ugeplan", "Plan_new_oversigt", Nothing, False, True, "", "")
                                    If dsA.Tables("Ugeplan").Rows.Count = 1 Then
                                        ' StartCount is the weekday with Monday = 0 and Sunday =
                                        ' 6; DayOfWeek counts Sunday as 0, which gives -1 and is
                                        ' moved to 6. The loop fills Godkendt from index 0 for the
                                        ' rest of that week. A Wednesday start gives StartCount 2,
                                        ' five passes, and Godkendt(0) to Godkendt(4) for
                                        ' Wednesday to Sunday.
                                        Dim StartCount As Integer = datetodato(DataGridView1.Columns(j).Tag).DayOfWeek - 1
                                        If StartCount = -1 Then
                                            StartCount = 6
                                        End If
                                        Dim deltaIndex As Integer = 0
                                        For delta As Integer = StartCount To 6
                                            Godkendt(deltaIndex) = dsA.Tables("Ugeplan").Rows(0)("Godkendt").ToString
                                            deltaIndex += 1
                                        Next
                                    End If
                                End If
                            End If
                            ' A block is cleared and filled when any of these holds: full planner
                            ' rights; date-limited rights ending on or after this column; a column
                            ' from yesterday on; or the logged-on user's own row. With
                            ' ShowOnlyAcceptPlans set, the last two also need the week to be
                            ' approved (Godkendt(j) not empty). Every other block is locked with
                            ' "----".
                            For p As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                                If DataGridView1.Rows(p).HeaderCell.Tag IsNot Nothing Then
                                    ' Set when a code of the day is described as holiday or leave;
                                    ' cleared below when a category 0, 1 or 4 code is also
                                    ' present.
                                    Dim alvovia_ferie_erogtvagt_flag As Boolean = False
                                    If (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse
                                        ((Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0) AndAlso FindUsersSuperPermitDateTo(Logon_user.Super, Plannr) >= datetodato(DataGridView1.Columns(j).Tag)) OrElse
                                        ((DataGridView1.Columns(j).Tag >= datotodate(Date.Now().AddDays(-1)) AndAlso Not ShowOnlyAcceptPlans) OrElse (DataGridView1.Columns(j).Tag >= datotodate(Date.Now().AddDays(-1)) AndAlso ShowOnlyAcceptPlans AndAlso Godkendt(j) <> "")) OrElse
                                        ((Logon_user IsNot Nothing AndAlso Logon_user.Id1 = DataGridView1.Rows(p).HeaderCell.Tag AndAlso Not ShowOnlyAcceptPlans) OrElse (Logon_user IsNot Nothing AndAlso Logon_user.Id1 = DataGridView1.Rows(p).HeaderCell.Tag AndAlso ShowOnlyAcceptPlans AndAlso Godkendt(j) <> "")) Then
                                        CellTagValue(p, j) = "" 'Der sættes en kode VIKAR_KODE, som markerer at denne celle tillader at der kan indsættes en person her - Denne fjernes nu igen.
                                        DataGridView1.Rows(p).Cells(j).Value = ""
                                        DataGridView1.Rows(p).Cells(j).Tag = ""
                                        DataGridView1.Rows(p).Cells(j).ToolTipText = ""

                                        CellTagValue(p - 1, j) = ""
                                        CellTagValue(p + 1, j) = ""

                                        DataGridView1.Rows(p - 1).Cells(j).Value = ""
                                        DataGridView1.Rows(p - 1).Cells(j).Tag = ""
                                        DataGridView1.Rows(p - 1).Cells(j).ToolTipText = ""

                                        DataGridView1.Rows(p + 1).Cells(j).Value = ""
                                        DataGridView1.Rows(p + 1).Cells(j).Tag = ""
                                        DataGridView1.Rows(p + 1).Cells(j).ToolTipText = ""

                                        ' The top row starts white, or light blue on Saturdays and
                                        ' Sundays. The function pass later tests this colour
                                        ' before colouring.
                                        DataGridView1.Rows(p - 1).Cells(j).Style.BackColor = Color.White
                                        If datetodato(DataGridView1.Columns(j).Tag).DayOfWeek = DayOfWeek.Sunday OrElse datetodato(DataGridView1.Columns(j).Tag).DayOfWeek = DayOfWeek.Saturday Then
                                            DataGridView1.Rows(p - 1).Cells(j).Style.BackColor = Color.LightBlue
                                        End If

                                        Dim Norm_to_lon_bruger As String = ""
                                        ' AnsatParameter(row, col, 0) = 1 marks the person as
                                        ' employed that day and is written to all three rows of
                                        ' the block; index 1 selects where the codes come from. A
                                        ' value of 2 means employment comes from another plan, so
                                        ' the employed flag is reset and recomputed from that plan
                                        ' on every fill. A value of 1 is promoted to 2 the first
                                        ' time such a match is found.
                                        If AnsatParameter(p - 1, j, 0) = 1 AndAlso AnsatParameter(p - 1, j, 1) <> 0 Then
                                            If AnsatParameter(p - 1, j, 1) = 2 Then
                                                AnsatParameter(p - 1, j, 0) = 0
                                                AnsatParameter(p, j, 0) = 0
                                                AnsatParameter(p + 1, j, 0) = 0
                                            End If
                                            sw.Start()
                                            ' Functions active on this date with Import_vikar "4"
                                            ' name another plan in Hent and a column suffix in
                                            ' Hent1. The first dsandenplan row for that plan and
                                            ' date decides: if its r<Hent1> cell lacks "[userid]",
                                            ' or Ansat_denne_dag does not return "Ja", that
                                            ' function contributes nothing. A match marks the
                                            ' person employed and fetches the person's codes for
                                            ' the date. Later matching functions overwrite
                                            ' Norm_to_lon_bruger, so the last match wins.
                                            For NorNr As Integer = 0 To DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
                                                If DsUgeplanAdmin.Tables("Plan1").Rows(NorNr)("Funktions_Start").ToString <= dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(NorNr)("Funktions_Slut").ToString >= dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(NorNr)("Import_vikar").ToString = "4" Then
                                                    For andenplanNr As Integer = 0 To dsandenplan.Tables("Andenplan").Rows.Count - 1
                                                        If DsUgeplanAdmin.Tables("Plan1").Rows(NorNr)("Hent").ToString = dsandenplan.Tables("Andenplan").Rows(andenplanNr)("Aplan") AndAlso dsandenplan.Tables("Andenplan").Rows(andenplanNr)("Dato") = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString Then
                                                            If InStr(dsandenplan.Tables("Andenplan").Rows(andenplanNr)("r" & DsUgeplanAdmin.Tables("Plan1").Rows(NorNr)("Hent1").ToString).ToString, "[" & DataGridView1.Rows(p).HeaderCell.Tag & "]") <= 0 Then
                                                                Exit For
                                                            End If
                                                            Dim Norm_til_row As Norm.ReturnStruct = New Norm.ReturnStruct
                                                            Norm_til_row = DataGridView1.Rows(p).DefaultCellStyle.Tag
                                                            If Ansat_denne_dag(dsandenplan.Tables("Andenplan").Rows(andenplanNr)("Aplan"), Norm_til_row.PlanAnsat, dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString, Norm_til_row.SingleUser.PlanAnsatSD) <> "Ja" Then Exit For
                                                            AnsatParameter(p - 1, j, 0) = 1
                                                            AnsatParameter(p, j, 0) = 1
                                                            AnsatParameter(p + 1, j, 0) = 1
                                                            If AnsatParameter(p - 1, j, 1) = 1 Then
                                                                AnsatParameter(p - 1, j, 1) = 2
                                                                AnsatParameter(p, j, 1) = 2
                                                                AnsatParameter(p + 1, j, 1) = 2
                                                            End If
                                                            'Kode er rettet til, da det kun skal hentes data fra norm-ugeplan eller godkendt ugeplan. Ellers kan komme masser af fejl!

                                                            If DataGridView1.Columns(j).Tag >= ParameterGrouddata.UserCodeTableFromDate Then
                                                                ' From UserCodeTableFromDate on, the codes come from
                                                                ' the user code table for this one user. Splitting
                                                                ' the header Tag on "|" gives the id array, and the
                                                                ' first cell of the result is trimmed of commas.
                                                                ' Earlier dates read the other plan's own code
                                                                ' field.
                                                                Norm_to_lon_bruger = CodeToFromDB.GetUserCodeFromDB(1, DataGridView1.Rows(p).HeaderCell.Tag.Split("|"), dsandenplan.Tables("Andenplan").Rows(andenplanNr)("Dato").ToString, False, False)(0, 0).Trim(",")
                                                            Else

                                                                Norm_to_lon_bruger = Hent_Brugers_koder_i_dag(DataGridView1.Rows(p).HeaderCell.Tag, dsandenplan.Tables("Andenplan").Rows(andenplanNr)("Koder_I_Nornetix").ToString)
                                                            End If

                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            Next
                                            sw.Stop()
                                        End If

                                        ' Only blocks marked employed get code text; the others
                                        ' are greyed in the Else branch.
                                        If AnsatParameter(p - 1, j, 0) = 1 Then 'Denne person er på jobbet - nu skal det udfyldes!
                                            ' True for either planner form and for the person's
                                            ' own row, without the date check used above; it is
                                            ' passed to FindShortCode.
                                            Dim i_alvovia_bruger As Boolean = False
                                            If (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse
                                                ((Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0) OrElse
                                                (Logon_user IsNot Nothing AndAlso Logon_user.Id1 = DataGridView1.Rows(p).HeaderCell.Tag)) Then i_alvovia_bruger = True

                                            If DataGridView1.Rows(p - 1).Cells(j).Value Is Nothing Then
                                                DataGridView1.Rows(p - 1).Cells(j).Value = "..."
                                            End If
                                            If DataGridView1.Rows(p - 1).Cells(j).Tag Is Nothing Then
                                                DataGridView1.Rows(p - 1).Cells(j).Tag = ""
                                            End If
                                            'Se om der er en ældre kode med, og der er brugt vagtkodebase fra før 2013.

                                            Dim KoderString As String = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString

                                            ' The bulk UserCodeArray is used for columns on or
                                            ' after UserCodeTableFromDate; earlier columns keep
                                            ' the week plan row's own field.
                                            If ParameterGrouddata.UserCodeTableFromDate <= DataGridView1.Columns(j).Tag Then
                                                KoderString = UserCodeArray(j, 0)
                                            Else
                                                KoderString = dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Koder_I_Nornetix").ToString
                                            End If

                                            ' Default_bruger is emptied when the day's codes do
                                            ' not mention "[id]" at all, so codes of other people
                                            ' never show in this block.
                                            Dim Default_bruger As String = Hent_Brugers_koder_i_dag(DataGridView1.Rows(p).HeaderCell.Tag, KoderString)
                                            Dim ANDEN_koder As String = ""
                                            If InStr(KoderString, "[" & DataGridView1.Rows(p).HeaderCell.Tag & "]") = 0 Then

                                                Default_bruger = ""

                                            End If
                                            ' When employment comes from the other plan (index 1 =
                                            ' 2, or 1 with codes found there), that plan's codes
                                            ' replace this plan's.
                                            If ((AnsatParameter(p - 1, j, 1) = 1 AndAlso Norm_to_lon_bruger <> "") OrElse AnsatParameter(p - 1, j, 1) = 2) Then
                                                Default_bruger = Norm_to_lon_bruger
                                            End If
                                            ' Only blank days, or code strings that contain the
                                            ' person's "[id]|" prefix, are drawn. Removing the
                                            ' prefix leaves tmpC as
                                            ' "text|start|end|code|start|end|code…". Element 0 is
                                            ' display text made of "@"-separated tokens, and each
                                            ' code follows its start and end, so the loop reads
                                            ' indexes 3, 6, 9 … and the two before each.
                                            If Default_bruger = "" OrElse InStr(Default_bruger, "[" & DataGridView1.Rows(p).HeaderCell.Tag & "]|") > 0 Then

                                                Dim tmpC As String = Default_bruger.Replace("[" & DataGridView1.Rows(p).HeaderCell.Tag & "]|", "")
                                                Dim checktypo As String = ""

                                                Dim Temp_Codes_Go_Ahead As Boolean = True
                                                Dim ArrOnlyCodes() As String = tmpC.Split("|")
                                                ArrOnlyCodes = ConvertCodes777(ArrOnlyCodes, 2) 'Alle forsøgskoder konverteres her... 

                                                Dim CodekatList As String = ""
                                                ' Each code's category is added once to CodekatList,
                                                ' which is comma-terminated, e.g. "2,5,". A holiday
                                                ' or leave description sets the holiday flag, and a
                                                ' course description replaces the list with ",1,".
                                                ' Category 2 and 3 codes override the shift: their
                                                ' start, end, array index and lowercase description
                                                ' go into checktypo as four fields. Any other code
                                                ' clears Temp_Codes_Go_Ahead. ANDEN_koder collects
                                                ' start|end|code for every code, for the colour-pair
                                                ' lookup.
                                                For ArrOnlyCodesIndex As Integer = 3 To ArrOnlyCodes.Length - 1 Step 3
                                                    'Her laves en fejlundersøgelse og en opdatering alt efter, hvad koden er for en. Hvis en kode er RASTER, Så kontrolleres det inden raster ikke på fridag og den slags.
                                                    ArrOnlyCodes(ArrOnlyCodesIndex) = SplitCode1(ArrOnlyCodes(ArrOnlyCodesIndex), "Code")
                                                    Dim TempCode As String = ""
                                                    If ArrOnlyCodes(ArrOnlyCodesIndex) <> "" Then
                                                        TempCode = MTTKode2Kat(ArrOnlyCodes(ArrOnlyCodesIndex))
                                                        If InStr("," & CodekatList & ",", "," & TempCode & ",") = 0 Then
                                                            CodekatList += TempCode & ","
                                                        End If

                                                        Dim CodeForklaring As String = MTTKode2Forklaring(ArrOnlyCodes(ArrOnlyCodesIndex), Nothing).ToString.ToLower
                                                        If InStr(CodeForklaring, "ferie") > 0 OrElse InStr(CodeForklaring, "orlov") > 0 Then
                                                            alvovia_ferie_erogtvagt_flag = True
                                                        End If
                                                        If InStr(CodeForklaring, "kursus") > 0 Then
                                                            CodekatList = ",1,"
                                                        End If


                                                        If TempCode = "2" OrElse TempCode = "3" Then 'Person er fraværende og koden er en overskrivende kode.
                                                            checktypo += ArrOnlyCodes(ArrOnlyCodesIndex - 2) & "|" & ArrOnlyCodes(ArrOnlyCodesIndex - 1) & "|" & ArrOnlyCodesIndex & "|" & CodeForklaring & "|"
                                                        Else
                                                            Temp_Codes_Go_Ahead = False
                                                        End If

                                                        ANDEN_koder += ArrOnlyCodes(ArrOnlyCodesIndex - 2) & "|" & ArrOnlyCodes(ArrOnlyCodesIndex - 1) & "|" & ArrOnlyCodes(ArrOnlyCodesIndex) & "|"
                                                    End If
                                                Next

                                                ' The holiday flag is dropped when a category 0, 1
                                                ' or 4 code is also present. Categories 2 and 0 give
                                                ' ",2,0,,", which contains ",0,", so the flag
                                                ' clears. A course code forces ",1,", so a course
                                                ' day never shows the holiday colour.
                                                If alvovia_ferie_erogtvagt_flag Then
                                                    If (InStr("," & CodekatList & ",", ",0,") > 0 OrElse InStr("," & CodekatList & ",", ",1,") > 0 OrElse InStr("," & CodekatList & ",", ",4,") > 0) Then
                                                        alvovia_ferie_erogtvagt_flag = False
                                                    End If
                                                End If
                                                ' Colours apply only when ErrorColorFerie is not
                                                ' Transparent. A cell still in the holiday colour
                                                ' from an earlier fill turns light grey once the day
                                                ' has no holiday flag.
                                                If alvovia_ferie_erogtvagt_flag = False AndAlso ErrorColorFerie <> Color.Transparent AndAlso DataGridView1.Rows(p).Cells(j).Style.BackColor = ErrorColorFerie Then
                                                    DataGridView1.Rows(p).Cells(j).Style.BackColor = Color.LightGray
                                                End If

                                                If alvovia_ferie_erogtvagt_flag = True AndAlso ErrorColorFerie <> Color.Transparent Then
                                                    DataGridView1.Rows(p).Cells(j).Style.BackColor = ErrorColorFerie
                                                End If
                                                ' The tooltip is always the presented short code;
                                                ' VisVagtkoder decides whether the cell text is that
                                                ' same string or the code's own text.
                                                Dim ToolTipString As String = PresentCodev2(Me, FindShortCode(tmpC, i_alvovia_bruger), False,
                                                                                ShowCodeAndPay, False, DataGridViewProject, False)

                                                DataGridView1.Rows(p).DefaultCellStyle.Alignment =
                                    DataGridViewContentAlignment.BottomCenter
                                                If ShowCodeAndPay Then _
                                    DataGridView1.Rows(p).DefaultCellStyle.Alignment =
                                        DataGridViewContentAlignment.BottomLeft

                                                Dim linieIndex As String = ""
                                                ' OpenAbsenceRows holds "True"/"False" strings,
                                                ' which VB converts for this comparison with True.
                                                ' Rows with an open absence get two blank lines
                                                ' before their text.
                                                If OpenAbsenceRows(p) = True Then linieIndex = vbCrLf & vbCrLf


                                                ' With VisVagtkoder on, the text part (element 0) is
                                                ' shown. Tokens containing "{R" are removed, doubled
                                                ' "@" are collapsed, and the outer "@" are trimmed.
                                                ' The rest is split onto separate lines.
                                                If VisVagtkoder.Checked = False Then
                                                    DataGridView1.Rows(p).Cells(j).Value = linieIndex & ToolTipString
                                                Else
                                                    'Remove line space between code and Keys: 
                                                    Dim tmpTokens As String()
                                                    tmpTokens = ArrOnlyCodes(0).Split("@")
                                                    For tmpi = 0 To tmpTokens.Length - 1
                                                        If InStr(tmpTokens(tmpi), "{R") > 0 Then
                                                            If Not tmpTokens(tmpi) = "" Then ArrOnlyCodes(0) = ArrOnlyCodes(0).Replace(tmpTokens(tmpi), "")
                                                        End If
                                                    Next

                                                    Dim rettekst As String = ArrOnlyCodes(0).Replace("@@", "@").Trim("@").Replace("@", vbCrLf)
                                                    Dim Dissecret_code As String = ""
                                                    ' When no text remains, the colour comes from the
                                                    ' MTTKoderColor entry whose column 2 equals the
                                                    ' whole code string and whose column 3 is largest,
                                                    ' and the shown text becomes the tooltip string.
                                                    ' Otherwise the first entry whose column 1 equals
                                                    ' the text supplies the colour. Column 4 holds a
                                                    ' colour that ColorTranslator.FromHtml reads.
                                                    If (rettekst = "" AndAlso tmpC <> "") Then
                                                        'Her hentes CODECOLOR fra metode tidligere hentet.
                                                        Dim MTTKoderColor_CodeByName As Integer = 0
                                                        Dim MTTKoderColor_returncode As String = ""
                                                        For q = 0 To MaxMTTKoderColor Step +1
                                                            If MTTKoderColor(q, 2) = tmpC.Trim("|") Then
                                                                If MTTKoderColor(q, 3) > MTTKoderColor_CodeByName Then
                                                                    MTTKoderColor_CodeByName = MTTKoderColor(q, 3)
                                                                    MTTKoderColor_returncode = MTTKoderColor(q, 1)
                                                                    Dissecret_code = MTTKoderColor(q, 4)
                                                                End If
                                                            End If
                                                        Next
                                                        If MTTKoderColor_returncode <> "" Then
                                                            rettekst = ToolTipString
                                                        Else
                                                            rettekst = ToolTipString
                                                        End If
                                                    Else
                                                        For q = 0 To MaxMTTKoderColor Step +1
                                                            If MTTKoderColor(q, 1) = rettekst Then
                                                                Dissecret_code = MTTKoderColor(q, 4)
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If



                                                    'Her håndteres det om en kode kan tillades vist eller ikke. 

                                                    'Hvis en kode IKKE er i listen over koder... så gå videre og sæt en stjerne bagved. 
                                                    Dim ActionColor As Boolean = False
                                                    ' ActionColor is set when an MTTKoderColor entry
                                                    ' pairs exactly this display text with exactly these
                                                    ' start|end|code triples. The search stops at the
                                                    ' first entry with no display text, which is treated
                                                    ' as the end of the filled part.
                                                    If VisVagtkoder.Checked = True Then

                                                        For CodeName_CodeColor_Index As Integer = 0 To MTTKoderColor.GetLength(0) - 1

                                                            If rettekst <> "" AndAlso rettekst = MTTKoderColor(CodeName_CodeColor_Index, 1) AndAlso MTTKoderColor(CodeName_CodeColor_Index, 2) = ANDEN_koder.TrimEnd("|") Then


                                                                'Dette er et to-delt par. Hvis en kode er defineret således. skal både koden og tidspunktet findes.
                                                                ActionColor = True
                                                                Exit For
                                                            Else
                                                                If MTTKoderColor(CodeName_CodeColor_Index, 1) Is Nothing Then Exit For
                                                            End If
                                                        Next
                                                    Else
                                                        ActionColor = True
                                                    End If

                                                    ' Without a pair, a text that comes with non-absence
                                                    ' codes gets " *" appended. In a closed plan, a text
                                                    ' with only absence codes gets "### " prepended
                                                    ' instead.
                                                    If ActionColor = False AndAlso rettekst <> "" Then
                                                        'Find et par, som er der.
                                                        If Temp_Codes_Go_Ahead = False Then
                                                            If ArrOnlyCodes(0) <> "" Then
                                                                rettekst = rettekst & " *"
                                                            End If
                                                        ElseIf ClosedUgeplan Then
                                                            rettekst = "### " & rettekst
                                                        End If
                                                    End If

                                                    DataGridView1.Rows(p).Cells(j).Value = linieIndex & rettekst


                                                    ' A text marked "### " gets a white background
                                                    ' instead of its code colour.
                                                    If Dissecret_code <> "" Then
                                                        If InStr(rettekst, "### ") = 0 Then DataGridView1.Rows(p).Cells(j).Style.BackColor = ColorTranslator.FromHtml(Dissecret_code)
                                                        If InStr(rettekst, "### ") > 0 Then DataGridView1.Rows(p).Cells(j).Style.BackColor = ColorTranslator.FromHtml("White")

                                                    End If

                                                End If
                                                ' The raw code string is kept in the cell Tag and
                                                ' mirrored in CellTagValue; the function pass reads
                                                ' CellTagValue to skip "----" cells.
                                                DataGridView1.Rows(p).Cells(j).Tag = tmpC
                                                CellTagValue(p, j) = DataGridView1.Rows(p).Cells(j).Tag
                                                DataGridView1.Rows(p).Cells(j).ToolTipText = ToolTipString
                                                Dim TimeColor As String = ""
                                                ' The middle cell turns light yellow when every code
                                                ' was an absence code, or when there were none. It
                                                ' takes the holiday colour when a description
                                                ' contains "ferie". If TimeColor stays empty, the
                                                ' cell keeps its colour.
                                                Dim ColorsList As Color = DataGridView1.Rows(p).Cells(j).Style.BackColor
                                                If Temp_Codes_Go_Ahead Then ColorsList = Color.LightYellow
                                                Dim TextParameter = checktypo.TrimEnd("|").Split("|")
                                                ' Reads checktypo in groups of four: start, end,
                                                ' index, description. With no absence codes it
                                                ' splits to one element and the loop ends at once.
                                                ' Full planners and the person see every
                                                ' description. Others see a description only when it
                                                ' occurs inside the allowed-word string, otherwise
                                                ' "###". An empty description counts as found, since
                                                ' InStr with an empty search string returns 1.
                                                For tids = 0 To TextParameter.Length - 1 Step 4
                                                    If TextParameter.Length = 1 Then Exit For


                                                    If TimeColor <> "" Then
                                                        TimeColor += vbCrLf
                                                    End If

                                                    If InStr(TextParameter(tids + 3).ToLower, "ferie") > 0 Then
                                                        ColorsList = ErrorColorFerie
                                                    End If
                                                    If (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse (Logon_user IsNot Nothing AndAlso Logon_user.Id1 = DataGridView1.Rows(p).HeaderCell.Tag) Then
                                                        TimeColor &= FormaterTid(TextParameter(tids + 0)) & " - " & FormaterTid(TextParameter(tids + 1)) & " " & TextParameter(tids + 3)
                                                    ElseIf InStr("kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|tj.fri iht overenskomst|ferie|ferie 6.uge|vet", TextParameter(tids + 3).ToLower) > 0 Then
                                                        TimeColor &= FormaterTid(TextParameter(tids + 0)) & " - " & FormaterTid(TextParameter(tids + 1)) & " " & TextParameter(tids + 3)
                                                    Else
                                                        TimeColor &= FormaterTid(TextParameter(tids + 0)) & " - " & FormaterTid(TextParameter(tids + 1)) & " " & "###"
                                                    End If
                                                Next
                                                ' The time lines replace the top cell only in a
                                                ' closed plan; the colour is applied in either case.
                                                If TimeColor <> "" Then
                                                    If (ClosedUgeplan) Then DataGridView1.Rows(p - 1).Cells(j).Value = TimeColor
                                                    DataGridView1.Rows(p).Cells(j).Style.BackColor = ColorsList
                                                End If
                                            End If
                                        Else
                                            ' Blocks not employed that day are greyed in both the
                                            ' code row and the top row.
                                            DataGridView1.Rows(p).Cells(j).Style.BackColor = Color.Gray
                                            DataGridView1.Rows(p - 1).Cells(j).Style.BackColor = Color.Gray
                                        End If
                                    Else
                                        ' A locked block gets "----" in the value and in
                                        ' CellTagValue of its top and middle rows; its bottom row
                                        ' is not touched here.
                                        CellTagValue(p, j) = "----" 'Der sættes en kode VIKAR_KODE, som markerer at denne celle IKKE tillader at der kan indsættes en person her. 
                                        DataGridView1.Rows(p).Cells(j).Value = "----"
                                        DataGridView1.Rows(p).Cells(j).Tag = ""
                                        DataGridView1.Rows(p).Cells(j).ToolTipText = ""
                                        CellTagValue(p - 1, j) = "----"

                                        DataGridView1.Rows(p - 1).Cells(j).Value = "----"
                                        DataGridView1.Rows(p - 1).Cells(j).Tag = ""
                                        DataGridView1.Rows(p - 1).Cells(j).ToolTipText = ""
                                    End If
                                End If
                            Next
                            sw.Stop()
                            ' Each date matches only one column, so the column search stops at the
                            ' first match.
                            Exit For
                        End If
                    Next
                Next
            End If

            ' With an empty week plan nothing was drawn. Exit Sub still runs the Finally block but
            ' skips the StopWatch.Stop that follows End Try.
            If dsUgePlanLoaded.Tables("Ugeplan").Rows.Count = 0 Then
                MsgBox("Planen er ikke oprettet i denne periode.")
                Exit Sub
            End If

            Dim BgColor = ""

            ' Second pass, skipped for closed plans, writes each function's text into the persons'
            ' blocks. Only functions active on the date, with Fremmode_kategori other than "-1"
            ' and an empty Hent1, are read from this plan's own r<Nr> column.
            For i As Integer = CellFirst To CellLast
                If ClosedUgeplan = True Then Exit For
                'Bestem farve på farve på "sygdom, ferie og modtagne vagter"
                For j = 0 To DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1

                    If DsUgeplanAdmin.Tables("Plan1").Rows(j)("Funktions_Start") <= dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato") AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Funktions_Slut") >= dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato") AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString <> "-1" AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Hent1").ToString = "" Then
                        'Hvis Hent1 er udfyldt, så hentes data fra norm-planen eller anden, ikke fra roder-planen.
                        Dim WorkArray() As String = All_Users.GetAllId1_fromCell(dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("r" & DsUgeplanAdmin.Tables("Plan1").Rows(j)("Nr").ToString).ToString)
                        ' AllUsersXId1 is a comma-wrapped list, so each numeric id is handled once
                        ' per function and date: ",12,7," already contains ",7,".
                        Dim AllUsersXId1 As String = ","
                        For WorkArrayIndex = 0 To WorkArray.Count - 1
                            If InStr(AllUsersXId1, "," & WorkArray(WorkArrayIndex) & ",") = 0 Then
                                If IsNumeric(WorkArray(WorkArrayIndex)) Then
                                    AllUsersXId1 += WorkArray(WorkArrayIndex) & ","
                                    For i_alvovia_Row = 1 To DataGridView1.Rows.Count - 1 Step 3
                                        If DataGridView1.Rows(i_alvovia_Row).HeaderCell.Tag = WorkArray(WorkArrayIndex) Then
                                            For CeLL As Integer = 0 To DataGridView1.Columns.Count - 1
                                                If dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("Dato").ToString = DataGridView1.Columns(CeLL).Tag Then
                                                    ' Only employed days get function text. The Exit For
                                                    ' leaves the column search and ends the work for
                                                    ' this person and function.
                                                    If AnsatParameter(i_alvovia_Row - 1, CeLL, 0) <> 1 Then Exit For
                                                    Dim i_alvovia_bruger As Boolean = False
                                                    If (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse
                                                ((Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0) OrElse
                                                (Logon_user IsNot Nothing AndAlso Logon_user.Id1 = DataGridView1.Rows(i_alvovia_Row).HeaderCell.Tag)) Then i_alvovia_bruger = True

                                                    BgColor = "White"
                                                    ' Color_1_md is the function's top-row colour;
                                                    ' empty, "White" and "Transparent" all mean no
                                                    ' colour.
                                                    If DsUgeplanAdmin.Tables("Plan1").Rows(j)("Color_1_md").ToString <> "" AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Color_1_md").ToString <> "White" AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Color_1_md").ToString <> "Transparent" Then BgColor = DsUgeplanAdmin.Tables("Plan1").Rows(j)("Color_1_md").ToString

                                                    Dim ActionText As String = RemoveTimeInText(Get_text_after_userId1(dsUgePlanLoaded.Tables("Ugeplan").Rows(i)("r" & DsUgeplanAdmin.Tables("Plan1").Rows(j)("Nr").ToString).ToString, DataGridView1.Rows(i_alvovia_Row).HeaderCell.Tag, False), ShowCodeAndPay)
                                                    Dim ActionText_K As String = ActionText
                                                    If ActionText_K.Trim <> "" Then ActionText_K = " (" & ActionText_K.Trim.Trim("(").Trim(")") & ")"
                                                    ' Category 2 texts are shown to non-planners only
                                                    ' when they contain one of these words, compared as
                                                    ' lowercase substrings. Planners and the person
                                                    ' always see them.
                                                    Dim KoderListe() = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")
                                                    Dim KodeLovligt As Boolean = True
                                                    If DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString = "2" Then
                                                        KodeLovligt = False
                                                        For k_i = 0 To KoderListe.Length - 1
                                                            If InStr(ActionText.ToLower, KoderListe(k_i).ToLower) > 0 Then
                                                                KodeLovligt = True
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                    If KodeLovligt = False AndAlso i_alvovia_bruger = False Then ActionText = ""
                                                    ' With LoadTextAfter False, category 3 text is
                                                    ' dropped. Category 2 text longer than five
                                                    ' characters is cut at the first space after its
                                                    ' first character, so "Ferie hele dagen" becomes
                                                    ' "Ferie".
                                                    If LoadTextAfter = False AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString = "3" Then
                                                        ActionText = ""
                                                    End If
                                                    If LoadTextAfter = False AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString = "2" AndAlso ActionText.Length > 5 Then
                                                        Dim cc = ActionText.IndexOf(" ", 1)
                                                        If cc > -1 Then
                                                            ActionText = ActionText.Substring(0, cc)
                                                        End If
                                                    End If

                                                    Dim indsatICellen As Boolean = True
                                                    ' AndAlso binds tighter than OrElse. The text is
                                                    ' therefore withheld when the function is for
                                                    ' planners only and the logged-on user holds neither
                                                    ' planner form, or when the cell is locked with
                                                    ' "----". With no logged-on user, the first part is
                                                    ' False.
                                                    If DsUgeplanAdmin.Tables("Plan1").Rows(j)("KunPlanlagger").ToString = "True" AndAlso (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") = 0) AndAlso (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") = 0) OrElse CellTagValue(i_alvovia_Row, CeLL) = "----" Then indsatICellen = False
                                                    If indsatICellen = True Then
                                                        AddUpdateRemoveDataInFunction(Plannr, DataGridView1.Rows(i_alvovia_Row).HeaderCell.Tag, DataGridView1.Columns(CeLL).Tag, DsUgeplanAdmin.Tables("Plan1").Rows(j)("Nr").ToString, ActionText.Trim, DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString, j, i_alvovia_Row - 1, CeLL, False, ShowShortName)
                                                    End If

                                                    ' The colour is skipped when colouring is off, the
                                                    ' function has no real colour, or the top cell is
                                                    ' locked. For category 2 the inner clause reduces to
                                                    ' "top cell not white", so such a function colours
                                                    ' only a still-white top cell. On weekends, where
                                                    ' the top cell starts light blue, category 2 never
                                                    ' colours.
                                                    If FarveFunktionChecked.Checked = False OrElse BgColor = "" OrElse BgColor = "White" OrElse BgColor = "Transparent" OrElse (DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString = "2" AndAlso (DsUgeplanAdmin.Tables("Plan1").Rows(j)("Fremmode_kategori").ToString <> "2" OrElse DataGridView1.Rows(i_alvovia_Row - 1).Cells(CeLL).Style.BackColor <> Color.White)) OrElse DataGridView1.Rows(i_alvovia_Row - 1).Cells(CeLL).Value.ToString = "----" Then Exit For
                                                    DataGridView1.Rows(i_alvovia_Row - 1).Cells(CeLL).Style.BackColor = ColorTranslator.FromHtml(BgColor)
                                                    Exit For
                                                End If
                                            Next
                                            ' Each user id has one block, so the row search stops
                                            ' at the first match.
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                Next
            Next 'i (Ugeplan celle-loop)
            sw.Start()
            ' A block is checked when its first column is marked not employed or its source is the
            ' other plan (index 1 = 2). It is hidden only if no column carries the employed flag.
            ' Blocks whose first-column flags were never set fail both tests and are left as they
            ' are.
            For RowCount As Integer = 0 To DataGridView1.Rows.Count - 1 Step 3
                Dim WorkDone As Boolean = False
                If (AnsatParameter(RowCount + 1, 0, 0) IsNot Nothing AndAlso AnsatParameter(RowCount + 1, 0, 0) = 0) OrElse (AnsatParameter(RowCount + 1, 0, 1) IsNot Nothing AndAlso AnsatParameter(RowCount + 1, 0, 1) = 2) Then
                    For CellCount As Integer = 0 To DataGridView1.Columns.Count - 1
                        If AnsatParameter(RowCount + 1, CellCount, 0) = 1 Then
                            WorkDone = True
                            Exit For
                        End If
                    Next
                    If WorkDone = False Then
                        DataGridView1.Rows(RowCount).Visible = False
                        DataGridView1.Rows(RowCount + 1).Visible = False
                        DataGridView1.Rows(RowCount + 2).Visible = False

                    End If

                End If
            Next
            ' ForesporgselParameter gets 21 slots (0 to 20) per grid cell, and fields 0 to 3 hold
            ' the request's Id1, Art, Set_Udfoert and Tekst. The ReDim follows the current grid
            ' size, so it runs before the request loop on every fill.
            ReDim ForesporgselParameter(DataGridView1.Rows.Count, DataGridView1.Columns.Count, 20, 4)
            Array.Clear(ForesporgselParameter, 0, ForesporgselParameter.Length)
            ' Because AndAlso binds tighter than OrElse, this reads as (numeric Forespoergsel and
            ' full rights) or (numeric and date-limited rights). Only planners see requests.
            If IsNumeric(Forespoergsel) AndAlso (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0) OrElse
                    IsNumeric(Forespoergsel) AndAlso (Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0) Then
                For i As Integer = 0 To dsForesporgsel.Tables("Foresporgsel").Rows.Count - 1
                    For CellRow As Integer = 1 To DataGridView1.Rows.Count - 1 Step 3
                        If dsForesporgsel.Tables("Foresporgsel").Rows(i)("Id11").ToString = DataGridView1.Rows(CellRow).HeaderCell.Tag Then
                            For CellCol As Integer = 0 To DataGridView1.Columns.Count - 1
                                ' Days becomes the request's last date. When Days is numeric, that
                                ' is the start plus Days - 1, so a three-day request ends two days
                                ' after it starts; otherwise it is the start date itself.
                                Dim Days As Integer = dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato")
                                If IsNumeric(dsForesporgsel.Tables("Foresporgsel").Rows(i)("Days")) Then
                                    Days = datotodate(datetodato(dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato")).AddDays(dsForesporgsel.Tables("Foresporgsel").Rows(i)("Days") - 1))
                                End If

                                ' A request is placed at its start column when the person is
                                ' employed there. It is also placed at column 0 when it began
                                ' before the view and still runs on the first visible date. Later
                                ' days are filled by the span loop below, not by this match.
                                If (DataGridView1.Columns(CellCol).Tag = dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato").ToString AndAlso AnsatParameter(CellRow - 1, CellCol, 0) = 1) OrElse
                                        (AnsatParameter(CellRow - 1, CellCol, 0) = 1 AndAlso CellCol = 0 AndAlso dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato").ToString < DataGridView1.Columns(0).Tag AndAlso Days >= DataGridView1.Columns(CellCol).Tag) Then

                                    ' The bottom cell's Tag holds a DataTable of that day's
                                    ' requests: an existing table is extended, otherwise an empty
                                    ' clone with the request schema is started. ItemArray copies
                                    ' the values, because a DataRow cannot belong to two tables.
                                    Dim currentDt As DataTable = dsForesporgsel.Tables("Foresporgsel").Clone
                                    Dim CellIndex_A As Integer = 0
                                    For tmpind = 0 To 20
                                        ' Picks the first free slot of 21. When all are taken the
                                        ' index stays 0, and slot 0 is overwritten.
                                        If ForesporgselParameter(CellRow + 1, CellCol, tmpind, 0) Is Nothing Then
                                            CellIndex_A = tmpind
                                            Exit For
                                        End If
                                    Next

                                    'Hvis der allerede er data, så hent det eksisterende og brug det til at lave den nye række
                                    If DataGridView1.Rows(CellRow + 1).Cells(CellCol).Tag IsNot Nothing AndAlso _
                                        DataGridView1.Rows(CellRow + 1).Cells(CellCol).Tag.GetType = GetType(DataTable) Then
                                        currentDt = DataGridView1.Rows(CellRow + 1).Cells(CellCol).Tag
                                    End If

                                    'Data check
                                    Dim DsRow As DataRow = dsForesporgsel.Tables("Foresporgsel").Rows(i)
                                    currentDt.Rows.Add(DsRow.ItemArray)
                                    ForesporgselParameter(CellRow + 1, CellCol, CellIndex_A, 0) = dsForesporgsel.Tables("Foresporgsel").Rows(i)("Id1")
                                    DataGridView1.Rows(CellRow + 1).Cells(CellCol).Tag = currentDt

                                    Dim Art As String = DsRow("Art")
                                    Dim Set_Udfoert As String = DsRow("Set_Udfoert")
                                    Dim Tekst As String = DsRow("Tekst")
                                    ForesporgselParameter(CellRow + 1, CellCol, CellIndex_A, 1) = Art
                                    ForesporgselParameter(CellRow + 1, CellCol, CellIndex_A, 2) = Set_Udfoert
                                    ForesporgselParameter(CellRow + 1, CellCol, CellIndex_A, 3) = Tekst


                                    ' Days_in_column counts the columns the request covers from
                                    ' this one. For a request that began before the view, the days
                                    ' already past are subtracted: a five-day request begun two
                                    ' days before the first column covers 5 - 2 = 3 columns,
                                    ' column 0 and two more.
                                    Dim Days_in_column As Integer = 1
                                    If IsNumeric(dsForesporgsel.Tables("Foresporgsel").Rows(i)("Days")) Then
                                        Days_in_column = dsForesporgsel.Tables("Foresporgsel").Rows(i)("Days")
                                        If CellCol = 0 AndAlso dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato").ToString < DataGridView1.Columns(0).Tag AndAlso Days >= DataGridView1.Columns(CellCol).Tag Then
                                            Dim das = datetodato(DataGridView1.Columns(0).Tag).Subtract(datetodato(dsForesporgsel.Tables("Foresporgsel").Rows(i)("Dato").ToString))
                                            Days_in_column -= das.Days
                                        End If
                                    End If

                                    ' Columns after the first are filled without checking the
                                    ' employed flag. Each one finds its own first free slot,
                                    ' reusing CellIndex_A.
                                    For k = 1 To Days_in_column - 1
                                        If CellCol + k < DataGridView1.Columns.Count Then
                                            Dim currentDt2 As DataTable = dsForesporgsel.Tables("Foresporgsel").Clone
                                            If DataGridView1.Rows(CellRow + 1).Cells(CellCol + k).Tag IsNot Nothing AndAlso _
                                                DataGridView1.Rows(CellRow + 1).Cells(CellCol + k).Tag.GetType = GetType(DataTable) Then
                                                currentDt2 = DataGridView1.Rows(CellRow + 1).Cells(CellCol + k).Tag
                                            End If
                                            ' Later columns get the request row added to their
                                            ' own DataTable, keeping what they already held. The
                                            ' span stops at the last column.
                                            currentDt2.Rows.Add(DsRow.ItemArray)
                                            DataGridView1.Rows(CellRow + 1).Cells(CellCol + k).Tag = currentDt2

                                            For tmpind = 0 To 20
                                                If ForesporgselParameter(CellRow + 1, CellCol + k, tmpind, 0) Is Nothing Then
                                                    CellIndex_A = tmpind
                                                    Exit For
                                                End If
                                            Next
                                            ForesporgselParameter(CellRow + 1, CellCol + k, CellIndex_A, 0) = dsForesporgsel.Tables("Foresporgsel").Rows(i)("Id1")
                                            ForesporgselParameter(CellRow + 1, CellCol + k, CellIndex_A, 1) = Art
                                            ForesporgselParameter(CellRow + 1, CellCol + k, CellIndex_A, 2) = Set_Udfoert
                                            ForesporgselParameter(CellRow + 1, CellCol + k, CellIndex_A, 3) = Tekst
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                Next
            End If

            ' Raising and lowering the header height by one leaves it unchanged but makes the grid
            ' lay out its headers again.
            With DataGridView1
                .ColumnHeadersHeight += 1
                .ColumnHeadersHeight -= 1
            End With
            sw.Stop()
            If BringToFront Then Me.BringToFront()


            ' StopWatchCheckpointNumbers is 2 when DataGridView2 is empty and norm hours are
            ' inactive, and 3 when exactly one of the two holds. When both hold, it keeps its
            ' earlier value.
            If DataGridView2.Rows.Count = 0 AndAlso Norm_timer_aktive_paa_plan = False Then StopWatchCheckpointNumbers = 2
            If DataGridView2.Rows.Count = 0 AndAlso Norm_timer_aktive_paa_plan Then StopWatchCheckpointNumbers = 3
            If DataGridView2.Rows.Count > 0 AndAlso Norm_timer_aktive_paa_plan = False Then StopWatchCheckpointNumbers = 3


            ' Appends the elapsed seconds, labelled Ugeplan, to StopWatch_tag, which was emptied
            ' at the start of the fill.
            StopWatch_tag += StopWatch.Elapsed.TotalSeconds.ToString & "Ugeplan|"
        Finally
            ' Runs on every exit and matches the SuspendLayout at the start; Refresh then repaints
            ' the grid with the new values.
            DataGridView1.ResumeLayout()
            DataGridView1.Refresh()
        End Try
        StopWatch.Stop()
    End Sub

End Class
