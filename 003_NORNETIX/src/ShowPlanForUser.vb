' Shows one employee's schedule in a grid of 21 day columns, starting on the Monday one week
' before the requested day. The form's Tag supplies the plan, the employee and the date. Load
' builds the columns and then fills the rows in one of two ways: per employment through
' LoadCodesPerEmployment, or as a pair of rows per plan built from week-plan, wish-plan and
' function setup data. Load then fetches working-time rule conflicts and stores them per column in
' AlleArbejdsKonflikterDagen. CellPainting reads that array to mark day headers and extend their
' tooltips, so markers only appear once Load has finished.
Imports System.Data.SqlClient
Imports System.Threading
Imports Newtonsoft.Json
Public Class ShowPlanForUser
    ''' <summary>
    ''' Holds one conflict string per day column, with entries joined by ChrW(255); it is resized
    ''' and filled at the end of Load and read by CellPainting, which indexes it by column.
    ''' </summary>
    Dim AlleArbejdsKonflikterDagen(0 To 0) As String
    ''' <summary>
    ''' Plan number taken from the first Tag field and passed to the rule-conflict lookup.
    ''' </summary>
    Dim PLannr As Integer = 0
    ''' <summary>
    ''' Copied from column 4 of the matching ParameterGrouddata.Planer entry; CellPainting draws
    ''' conflict markers only when it equals "True".
    ''' </summary>
    Dim ShowWorkRules As String = ""
    Private Sub ShowPlanForUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim heigth As Integer = 0
        ' Tag is expected as plan|Id1|date, with the date in the integer form the DatoHelper
        ' functions take; with fewer than three fields the indexing below throws.
        Dim Temparray = Me.Tag.ToString.Split("|")
        Dim FirstDay As Date = DatoHelper.datetodato(Temparray(2), "")
        PLannr = Temparray(0)
        Dim Id1 As Integer = Temparray(1)
        Dim FindDato As Integer = Temparray(2)
        ' If several Planer rows carry this plan number, the last one wins.
        For i = 0 To ParameterGrouddata.MaxPlaner - 1
            If ParameterGrouddata.Planer(i, 0) = PLannr Then
                ShowWorkRules = ParameterGrouddata.Planer(i, 4)
            End If
        Next
        Me.Text = "Plan for '" & DatoHelper.Id1toID(Id1, "") & "'"
        ' Counts days back to Monday: DayOfWeek gives Sunday as 0, so Monday to Saturday map to 0
        ' to 5, and Sunday, which gives -1, is set to 6.
        Dim FindFirstSunDay As Integer = FirstDay.DayOfWeek - 1
        If FindFirstSunDay = -1 Then FindFirstSunDay = 6
        ' Steps back one more week; for example a Wednesday goes back 2+7=9 days to the Monday of
        ' the previous week, so the 21 columns cover the previous, current and next week.
        FirstDay = FirstDay.AddDays(-FindFirstSunDay - 7)
        Dim CountToFindDay As Integer = -1
        ' Each column header cell's Tag holds the day as an integer date; the rest of the form
        ' reads the period bounds from the first and last column tags.
        For i = 0 To 20
            DataGridView1.Columns.Add(FirstDay.AddDays(i).ToShortDateString, DatoHelper.Dagiugen(FirstDay.AddDays(i).DayOfWeek, False) & Chr(13) & Chr(10) & FirstDay.AddDays(i).ToShortDateString)
            DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag = DatoHelper.datotodate(FirstDay.AddDays(i).ToShortDateString)
            If (FirstDay.AddDays(i).DayOfWeek) = DayOfWeek.Sunday OrElse FirstDay.AddDays(i).DayOfWeek = DayOfWeek.Saturday Then
                DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Style.BackColor = Color.LightBlue
            End If
            ' The requested day is coloured orange after the weekend colour is set, so orange wins
            ' when that day falls on a weekend.
            If DatoHelper.datotodate(FirstDay.AddDays(i).ToShortDateString) = FindDato Then
                DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Style.BackColor = Color.Orange
                CountToFindDay = i
            End If
        Next
        ' Scrolls so that the day before the requested one is the first visible column; nothing
        ' happens when no column matched.
        If CountToFindDay - 1 >= 0 Then
            DataGridView1.FirstDisplayedScrollingColumnIndex = CountToFindDay - 1
        End If

        Dim One_user As Object = New SingleUser
        All_Users.GetSingelUserFromId1(One_user, Id1)

        ' With the new rule engine, rows come from the employments in LoadCodesPerEmployment and
        ' the per-plan build below is skipped; the conflict lookup after it runs in both cases.
        If ParameterGrouddata.UseNewRuleEngine Then
            LoadCodesPerEmployment(One_user, Id1, FirstDay)
        Else
            Dim PlanAnsatInPeriod As String = ""
            Dim GetPlanGoals As String = Plan_funk.FindActivePlans()
            ' Collects plans 1 to 100 on which the user is employed for any part of the 21 days;
            ' for example plans 3 and 7 give "3-7-", which is trimmed and split into {"3","7"}.
            For i = 1 To 100
                If Plan_funk.Ansat_I_En_Del_Af_Perioden(i, One_user.PlanAnsat, DataGridView1.Columns(0).HeaderCell.Tag, DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, One_user.PlanAnsatSD) = "Ja" Then
                    PlanAnsatInPeriod &= i & "-"
                End If
            Next
            If PlanAnsatInPeriod = "" Then
                ' Exit Sub here also skips row sizing and the conflict lookup, so the grid keeps
                ' no rows.
                MsgBox("Du er ikke oprettet på en plan!")
                Exit Sub
            End If
            Dim TempPlan() = PlanAnsatInPeriod.Trim("-").Split("-")

            ' Each plan gets two rows: the upper one carries the plan name as its header and lists
            ' the functions worked, and the lower one shows the codes. CellPainting draws its
            ' separator under the lower row because that row has no header value.
            For rowcount = 0 To TempPlan.Length - 1
                DataGridView1.Rows.Add()
                DataGridView1.Rows.Add()
                Dim ds As New DataSet
                Dim dt As New DataSet
                ds.Clear()
                ' ds lists the plan's week-plan columns (Nr, Navn) in group order; dt holds the
                ' week-plan rows for the 21 days, sorted by date.
                ds = connect_db.SQL_con("Select Aplan, Nr, Navn, Tlf,Kl  from Ugeplanadmin where Aplan = " & TempPlan(rowcount) & "  and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' order by Gruppenr", "Ugeplanadmin", "NavnGridview_Udfyld", Nothing, False, True, "", "")
                dt = connect_db.SQL_con("Select * from Ugeplan where Dato >= " & DataGridView1.Columns(0).HeaderCell.Tag & " and Dato <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag & " and Aplan = " & TempPlan(rowcount) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' order by Dato", "Ugeplan", "NavnGridview_Udfyld", Nothing, False, True, "", "")

                ' From UserCodeTableFromDate on, codes come from the user code table and replace
                ' Koder_I_Nornetix in the loaded dt rows.
                If ParameterGrouddata.UserCodeTableFromDate <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag Then
                    Dim UserId1 As String = Id1
                    Dim ContDate = (DatoHelper.datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, "").Date - DatoHelper.datetodato(DataGridView1.Columns(0).HeaderCell.Tag, "").Date)
                    ' With 21 columns the span is 20 days, and that value is passed as
                    ' DaysInPeriod.
                    Dim DaysInPeriod As Integer = ContDate.Days

                    Dim StartFunktioner(DaysInPeriod, 1) As String
                    StartFunktioner = CodeToFromDB.GetUserCodeFromDB(DaysInPeriod, UserId1.Trim("-").Split("-"), DataGridView1.Columns(0).HeaderCell.Tag, False, False)
                    ' dt is in date order, and the search for each row resumes at the last matched
                    ' index, so a code row dated before an earlier match is not found again.
                    ' Length / 3 is the row count when the returned array has three columns.
                    Dim FundetId As Integer = 0
                    For j = 0 To dt.Tables("Ugeplan").Rows.Count - 1
                        For i = FundetId To StartFunktioner.Length / 3 - 1
                            If ParameterGrouddata.UserCodeTableFromDate <= dt.Tables("Ugeplan").Rows(j).Item("Dato").ToString AndAlso StartFunktioner(i, 1) = dt.Tables("Ugeplan").Rows(j).Item("Dato").ToString Then
                                dt.Tables("Ugeplan").Rows(j).Item("Koder_I_Nornetix") = StartFunktioner(i, 0)
                                FundetId = i
                                Exit For
                            End If
                        Next
                    Next
                End If

                ' Only active wish plans that are not ground versions, and whose lock field does
                ' not contain -1000-, are read, limited to the 21 days.
                Dim OnskePlanString As String = "select Dato, Koder, Aplan, WishPlanActive, WishGroundVersion from WishPlan INNER JOIN [Plan] ON Aplan = id where Aplan = " & TempPlan(rowcount) & " and  WishPlan.Dato >= " & DataGridView1.Columns(0).HeaderCell.Tag & " and  WishPlan.Dato <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag & " and WishPlan.Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and lock not like '%-1000-%' and WishPlanActive = 'True' and WishGroundVersion = 'False' order by WishPlan.Dato"
                Dim OnskePlan As New DataSet
                OnskePlan = connect_db.SQL_con(OnskePlanString, "OnskePlan", "backWorker_DoWork nornmtimer", Nothing, False, False, "", "")
                ' Reads the functions whose validity range overlaps the 21 days, in their Sorter
                ' order.
                Dim Funktionsoprint As String = "SELECT * FROM WishPlanOpsaetning where Aplan = " & TempPlan(rowcount) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Funktions_Slut >= " & DataGridView1.Columns(0).HeaderCell.Tag & " And Funktions_Start <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag & " order by Sorter"
                Dim CodesNew As New DataSet
                CodesNew = connect_db.SQL_con(Funktionsoprint, "PlanAdmin", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
                ' Function table passed to the wish-plan helpers: one row per function with fixed
                ' column meanings, followed by a closing entry.
                Dim ShiftFunktion(500, 30) As String
                Dim Cont As Integer = 0
                For rowCount1 = 0 To TempPlan.Length - 1
                    ' CodesNew holds only this plan's functions, so another plan's pass would find
                    ' none and write its closing entry over slot 0.
                    If TempPlan(rowCount1) <> TempPlan(rowcount) Then Continue For
                    Cont = 0
                    For i = 0 To CodesNew.Tables("PlanAdmin").Rows.Count - 1
                        If CodesNew.Tables("PlanAdmin").Rows(i).Item("Aplan").ToString = TempPlan(rowCount1) Then
                            ShiftFunktion(Cont, 0) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Id1").ToString
                            ShiftFunktion(Cont, 1) = CodesNew.Tables("PlanAdmin").Rows(i).Item("WishKoder").ToString
                            ShiftFunktion(Cont, 2) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Color").ToString
                            ShiftFunktion(Cont, 3) = CodesNew.Tables("PlanAdmin").Rows(i).Item("WishNavn").ToString
                            ShiftFunktion(Cont, 4) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Bemanding1").ToString
                            ShiftFunktion(Cont, 5) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Bemanding2").ToString
                            ShiftFunktion(Cont, 6) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Kontrol").ToString
                            ShiftFunktion(Cont, 7) = CodesNew.Tables("PlanAdmin").Rows(i).Item("ForcePakke").ToString
                            ShiftFunktion(Cont, 8) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Type").ToString
                            ShiftFunktion(Cont, 9) = CodesNew.Tables("PlanAdmin").Rows(i).Item("FreeCode").ToString
                            ShiftFunktion(Cont, 10) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Nr").ToString
                            ShiftFunktion(Cont, 11) = CodesNew.Tables("PlanAdmin").Rows(i).Item("OnlyKompetence").ToString
                            ShiftFunktion(Cont, 12) = CodesNew.Tables("PlanAdmin").Rows(i).Item("OnlyOverenskomst").ToString
                            ShiftFunktion(Cont, 13) = CodesNew.Tables("PlanAdmin").Rows(i).Item("OnlyGrupper").ToString
                            ShiftFunktion(Cont, 14) = CodesNew.Tables("PlanAdmin").Rows(i).Item("OnlyId1").ToString
                            ShiftFunktion(Cont, 15) = CodesNew.Tables("PlanAdmin").Rows(i).Item("FromSkabelon").ToString
                            ShiftFunktion(Cont, 16) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Konflict").ToString
                            ShiftFunktion(Cont, 17) = CodesNew.Tables("PlanAdmin").Rows(i).Item("WishKoderNew").ToString
                            ShiftFunktion(Cont, 18) = CodesNew.Tables("PlanAdmin").Rows(i).Item("OverBookAllow").ToString
                            ShiftFunktion(Cont, 19) = CodesNew.Tables("PlanAdmin").Rows(i).Item("AllwaysLock").ToString
                            ShiftFunktion(Cont, 20) = CodesNew.Tables("PlanAdmin").Rows(i).Item("CountFromFunctions").ToString
                            ShiftFunktion(Cont, 21) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Adskild").ToString
                            ShiftFunktion(Cont, 23) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Funktions_Start").ToString
                            ShiftFunktion(Cont, 24) = CodesNew.Tables("PlanAdmin").Rows(i).Item("Funktions_Slut").ToString
                            Cont += 1
                        End If
                    Next
                    ' Adds a closing entry after the last function with Id -1; the loop below that
                    ' lists worked functions skips Id -1.
                    ShiftFunktion(Cont, 0) = -1
                    ShiftFunktion(Cont, 1) = "||/,||/,||/,||/,||/,||/,||/"
                    ShiftFunktion(Cont, 2) = "lightgray"
                    ShiftFunktion(Cont, 3) = "Ikke på planen"
                    ShiftFunktion(Cont, 4) = ""
                    ShiftFunktion(Cont, 5) = ""
                    ShiftFunktion(Cont, 6) = ""
                    ShiftFunktion(Cont, 7) = ""
                    ShiftFunktion(Cont, 8) = ""
                    ShiftFunktion(Cont, 9) = ""
                    ShiftFunktion(Cont, 17) = "20000101:30161231:||/,||/,||/,||/,||/,||/,||/"
                    ShiftFunktion(Cont, 19) = False
                    ShiftFunktion(Cont, 20) = ""
                    ShiftFunktion(Cont, 21) = ""
                    ShiftFunktion(Cont, 23) = 20000101
                    ShiftFunktion(Cont, 24) = 30000101
                Next
                ' Takes the plan name from Planer column 1; as with ShowWorkRules, the last
                ' matching entry wins.
                Dim By As String = ""
                For i = 0 To ParameterGrouddata.MaxPlaner - 1
                    If ParameterGrouddata.Planer(i, 0) = TempPlan(rowcount) Then
                        By = ParameterGrouddata.Planer(i, 1)
                    End If
                Next
                ' Rows.Count - 2 is the upper row of the pair just added.
                DataGridView1.Rows(DataGridView1.Rows.Count - 2).HeaderCell.Value = By
                DataGridView1.RowHeadersWidth = 200
                For i = 0 To 20
                    ' On days the user is not employed on this plan, both cells stay empty.
                    If (Plan_funk.Ansat_denne_dag(TempPlan(rowcount), One_user.PlanAnsat, DataGridView1.Columns(i).HeaderCell.Tag, One_user.PlanAnsatSD)) = "Ja" Then
                        Dim PlanBy As String = ""
                        Dim Codes As String = ""
                        Dim Dato As Integer = DataGridView1.Columns(i).HeaderCell.Tag
                        Dim FundetOnskePlan As Boolean = False
                        ' A wish-plan entry for the date takes precedence over the week plan, and
                        ' only the first matching row is used.
                        If OnskePlan IsNot Nothing Then
                            For PlanLine = 0 To OnskePlan.Tables("OnskePlan").Rows.Count - 1
                                If Dato = OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Dato").ToString AndAlso OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Aplan").ToString = TempPlan(rowcount) Then
                                    Dim HelObj() As String
                                    If OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Aplan").ToString = TempPlan(rowcount) Then
                                        ' The first Chr(252)-separated part becomes the code text,
                                        ' prefixed with the user marker [Id1] and two pipes.
                                        HelObj = ArbejdsTidsRegler.FindCodesForPerson2FromWishPlan(One_user.Id1, DatoHelper.datetodato(Dato, ""), OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Koder").ToString, ShiftFunktion, One_user.PlanAnsat, TempPlan(rowcount)).ToString().Split(Chr(252))
                                    End If
                                    FundetOnskePlan = True
                                    Codes = "[" & One_user.Id1.ToString & "]||" & HelObj(0)
                                    ' The second Chr(255)-separated part of GetKode2's result
                                    ' holds Chr(254)-separated groups whose first pipe field is a
                                    ' function Id; each group except empty ones and Id -1 is named
                                    ' via Nr2Funk and marked (ø) on its own line.
                                    Dim GetIdTimer() = CStr(Plan_Wish_Module.GetKode2(OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Koder").ToString, One_user.Id1(), DatoHelper.datetodato(OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Dato"), "").DayOfWeek, ShiftFunktion, OnskePlan.Tables("OnskePlan").Rows(PlanLine).Item("Dato"), One_user.PlanAnsat, TempPlan(rowcount))).Split(Chr(255))
                                    If GetIdTimer.Count > 1 Then
                                        Dim Pgroup = GetIdTimer(1).Split(Chr(254))
                                        For ValgtId = 0 To Pgroup.Length - 1
                                            Dim IsId1timer() = Pgroup(ValgtId).Split("|")
                                            If Not Pgroup(ValgtId) = "" AndAlso Not IsId1timer(0) = "-1" Then
                                                PlanBy += (Plan_Wish_Module.Nr2Funk(IsId1timer(0), ShiftFunktion)) & " (ø)" & Chr(13) & Chr(10)
                                            End If
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        ' Without a wish-plan entry, each week-plan column r<Nr> whose text
                        ' contains [Id1] adds its Navn plus the text after the user's Id, one per
                        ' line, and the day's codes come from Koder_I_Nornetix.
                        If Not FundetOnskePlan Then
                            For j = 0 To dt.Tables("Ugeplan").Rows.Count - 1
                                If dt.Tables("Ugeplan").Rows(j).Item("Dato") = Dato Then
                                    For k = 0 To ds.Tables("Ugeplanadmin").Rows.Count - 1
                                        If InStr(dt.Tables("Ugeplan").Rows(j).Item("r" & ds.Tables("Ugeplanadmin").Rows(k).Item("Nr").ToString).ToString, "[" & Id1 & "]") > 0 Then
                                            Dim KodeTid As String = ""
                                            KodeTid = DatoHelper.Get_text_after_userId1(dt.Tables("Ugeplan").Rows(j).Item("r" & ds.Tables("Ugeplanadmin").Rows(k).Item("Nr").ToString).ToString, Id1, True)
                                            If Not PlanBy.Trim = "" Then
                                                PlanBy &= (Chr(13) & Chr(10))
                                            End If
                                            PlanBy &= ds.Tables("Ugeplanadmin").Rows(k).Item("Navn").ToString & KodeTid
                                        End If
                                    Next
                                    Codes = Plan_funk.Hent_Brugers_koder_i_dag(Id1, dt.Tables("Ugeplan").Rows(j).Item("Koder_I_Nornetix").ToString)
                                    Exit For
                                End If
                            Next
                        End If
                        DataGridView1.Rows(DataGridView1.Rows.Count - 2).Cells(i).Value = PlanBy
                        ' Removes "[Id1]|" before presenting; for example, with Id1 42, "[42]||D"
                        ' becomes "|D". When nothing was found, both cells get empty text.
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(i).Value = Plan_Wish_Module.PresentCode(Codes.Replace("[" & Id1 & "]|", ""), 1, DataGridView1.Columns(i).HeaderCell.Tag, False)
                    End If
                Next
            Next
        End If
        ' Sizes each row to its text and sums the heights to size the grid and the form.
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.AutoResizeRow(i)
            heigth += DataGridView1.Rows(i).Height
        Next
        DataGridView1.Height = heigth
        Me.Height = heigth + 100

        ' Called directly, the resize handler resets the grid height to the form height minus 40,
        ' which is the summed row height plus 60.
        ShowPlanForUser_Resize()
        ' Conflicts are fetched for 18 weeks (126 days) from the first column, though only the 21
        ' shown days are kept below.
        Dim Periodeantal = 18
        Dim StartDatoForPeriode As Date = Date.Now.AddYears(-1000)
        Dim First_DayDate As Date = DatoHelper.datetodato(DataGridView1.Columns(0).HeaderCell.Tag, "")
        StartDatoForPeriode = First_DayDate


        ' The user is sent as a one-element JSON array of Id1, PlanAnsat, LocalSingleRules and ID,
        ' and the result is read back as a list whose first element supplies the conflict string.
        Dim PlanInfoHelper As List(Of Get_Broken_Rules.Id1_PlanAnsat) = JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))((Get_Broken_Rules.GetWorkBreaks(JsonConvert.SerializeObject(New Object() {New With {One_user.Id1, One_user.PlanAnsat, One_user.LocalSingleRules, One_user.ID}}), ParameterGrouddata.Lokalnogle, PLannr, DatoHelper.datotodate(StartDatoForPeriode), DatoHelper.datotodate(StartDatoForPeriode.AddDays(Periodeantal * 7)), DatoHelper.datotodate(StartDatoForPeriode), DatoHelper.datotodate(StartDatoForPeriode.AddDays(Periodeantal * 7)),
ParameterMttKoder_Helligdage.MTTKoder, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, True, Nothing)))
        Dim arbejdsTiderKonflikterStr As String = ""
        ' One slot per column; each is set to empty text in the loop, so days without conflicts
        ' hold "" rather than Nothing.
        ReDim AlleArbejdsKonflikterDagen(DataGridView1.Columns.Count - 1)
        Array.Clear(AlleArbejdsKonflikterDagen, 0, AlleArbejdsKonflikterDagen.Length)

        If PlanInfoHelper(0) IsNot Nothing Then
            arbejdsTiderKonflikterStr = PlanInfoHelper(0).ArbejdsTiderKonflikter
        End If
        ' Conflict entries are ChrW(255)-separated and carry the day as a pipe-delimited field, so
        ' searching for |date| selects the entries that belong to a column.
        Dim AlleArbejdsKonflikter() As String = arbejdsTiderKonflikterStr.Split(ChrW(255))
        For i = 0 To DataGridView1.Columns.Count - 1
            Dim AId1 As Integer = DatoHelper.datotodate(First_DayDate.AddDays(i))
            AlleArbejdsKonflikterDagen(i) = ""
            For k = 0 To AlleArbejdsKonflikter.Length - 1
                If InStr(AlleArbejdsKonflikter(k), Chr(124) & AId1 & Chr(124)) > 0 Then
                    AlleArbejdsKonflikterDagen(i) &= AlleArbejdsKonflikter(k) & ChrW(255)
                End If
            Next
            AlleArbejdsKonflikterDagen(i) = AlleArbejdsKonflikterDagen(i).Trim(ChrW(255))
        Next
        ' Repaints so that CellPainting picks up the conflict lists just built.
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the grid 20 pixels narrower and 40 pixels shorter than the form.
    ''' </summary>
    Private Sub ShowPlanForUser_Resize() Handles MyBase.Resize
        DataGridView1.Width = Me.Width - 20
        DataGridView1.Height = Me.Height - 40
    End Sub
        ''' <summary>
        ''' Paints every cell itself: background first, then optional decorations, then the content
        ''' on top.
        ''' </summary>
        Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        e.Handled = True
        e.PaintBackground(e.CellBounds, True)
        ' Rows below the first whose header has no value get a 2-pixel black line along their
        ' bottom edge; in the per-plan layout these are the lower rows of each pair, so the line
        ' separates plans. Rows from LoadCodesPerEmployment all have headers and get no line.
        If e.RowIndex > 0 Then
            If sender.rows(e.RowIndex).HeaderCell.value Is Nothing Then
                Dim Farve As Color = ColorTranslator.FromHtml("Black")
                Dim brush As New SolidBrush(Farve)
                Dim r As Rectangle
                r.Y = e.CellBounds.Y + sender.Rows(e.RowIndex).Height - 2
                r.Height = 2
                ' Column index -1 is the row header cell, so the line spans the header width; the
                ' extra 2 pixels and the one-pixel shift to the left cover the grid lines.
                If e.ColumnIndex = -1 Then
                    r.Width = sender.RowHeadersWidth + 2
                Else
                    r.Width = sender.Columns(e.ColumnIndex).Width + 2
                End If
                r.X = e.CellBounds.X - 1
                e.Graphics.FillRectangle(brush, r)
                brush.Dispose()
            End If
        End If
        If e.ColumnIndex > -1 Then
            Try
                ' Only day headers (row -1) are marked, and only when the plan shows work rules
                ' and that day's conflict text contains the day's date.
                If ShowWorkRules = "True" AndAlso sender.Columns(e.ColumnIndex).HeaderCell.Tag IsNot Nothing AndAlso e.RowIndex = -1 AndAlso InStr(AlleArbejdsKonflikterDagen(e.ColumnIndex), sender.Columns(e.ColumnIndex).HeaderCell.Tag) > 0 Then
                    Dim r As Rectangle
                    r.Y = e.CellBounds.Y + 4
                    r.Height = 4
                    r.Width = sender.Columns(e.ColumnIndex).Width - 2
                    r.X = e.CellBounds.X
                    Dim brush As New SolidBrush(Color.Red)
                    ' The warning image is loaded from the Resources folder under the program's
                    ' start path and drawn at 20 by 20 pixels, 8 pixels below the top of the
                    ' header.
                    Dim Warningimage As System.Drawing.Image = System.Drawing.Image.FromFile(Application.StartupPath() & "/Resources/" & "A20.png")
                    e.Graphics.DrawImage(Warningimage.Clone, e.CellBounds.X, e.CellBounds.Y + 8, 20, 20)
                    Dim ReguleringsTyper() As String = AlleArbejdsKonflikterDagen(e.ColumnIndex).Trim(Chr(255)).Split(Chr(255))
                    For rego = 0 To ReguleringsTyper.Count - 1
                        Dim IdDateToId As String() = ReguleringsTyper(rego).Split("|")
                        ' Only four-field entries whose second field is this day add their fourth
                        ' field to the header tooltip. Because InStr skips text already present,
                        ' each text is added once even though painting repeats.
                        If IdDateToId.Count = 4 Then
                            If IdDateToId(1) = sender.Columns(e.ColumnIndex).HeaderCell.Tag AndAlso InStr(sender.Columns(e.ColumnIndex).HeaderCell.ToolTipText, IdDateToId(3)) = 0 Then
                                sender.Columns(e.ColumnIndex).HeaderCell.ToolTipText += Chr(13) & Chr(10) & IdDateToId(3)
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
        ' Content is drawn last so that header text and cell values sit on top of the background
        ' and markers.
        e.PaintContent(e.CellBounds)
    End Sub
    ''' <summary>
    ''' Adds one row per distinct employment found in PlanAnsatSDSameCPRSTR and fills its 21 days
    ''' with codes looked up for that employment.
    ''' </summary>
    Private Sub LoadCodesPerEmployment(ByVal One_user As SingleUser, ByVal Id1 As Integer, ByVal Dato As Date)
        If One_user.PlanAnsatSDSameCPRSTR IsNot Nothing AndAlso Not One_user.PlanAnsatSDSameCPRSTR.Trim = "" Then
            ' The string holds comma-separated entries of at least five pipe fields; fields 2 to 4
            ' identify an employment, and the HashSet drops repeats. For example,
            ' "a|b|X|Y|7,c|d|X|Y|7," yields the single row "X / Y (7)".
            Dim AllOther() As String = One_user.PlanAnsatSDSameCPRSTR.TrimEnd(",").Split(",")
            Dim seen As New HashSet(Of String)
            Dim Uniques As New List(Of Tuple(Of String, String, String))

            For Each line As String In AllOther
                If line = "" Then Continue For

                Dim parts() As String = line.Split("|")
                If parts.Length < 5 Then Continue For

                Dim key As String = parts(2) & "|" & parts(3) & "|" & parts(4)
                If seen.Add(key) Then
                    Uniques.Add(Tuple.Create(parts(2), parts(3), parts(4)))
                End If
            Next
            ' When no entry is usable, the grid gets no rows.
            If Uniques.Count = 0 Then Exit Sub

            Dim First_DayDate As Integer = DataGridView1.Columns(0).HeaderCell.Tag
            For Each Unique In Uniques
                DataGridView1.Rows.Add()
                Dim RowIndex As Integer = DataGridView1.Rows.Count - 1
                DataGridView1.Rows(RowIndex).HeaderCell.Value = Unique.Item1 & " / " & Unique.Item2 & " (" & Unique.Item3 & ")"
                DataGridView1.RowHeadersWidth = 200
                ' Codes are fetched for 21 days starting at the first column's date; column 0 of
                ' each returned row is that day's code.
                Dim StartFunktioner(,) As String = CodeToFromDB.GetUserCodeFromDBFromTjnr(21, One_user.CPRSTR, Unique.Item3, First_DayDate, ParameterGrouddata.TopInst, Unique.Item1, Unique.Item2, False, One_user.PlanAnsatSDSameCPRSTR)
                For CellIndex = 0 To 20
                    Dim Code As String = StartFunktioner(CellIndex, 0)
                    ' Empty codes and codes that are just a comma leave the cell empty.
                    If Code <> "" AndAlso Code <> "," Then
                        Dim CellDate As Integer = DataGridView1.Columns(CellIndex).HeaderCell.Tag

                        DataGridView1.Rows(RowIndex).Cells(CellIndex).Value = Plan_Wish_Module.PresentCode(Code, 1, CellDate, False)
                    End If
                Next
            Next
        End If
    End Sub

End Class
