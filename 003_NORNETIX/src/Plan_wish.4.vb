' Runs the wish-plan grid for one period and employee. LoadPeriode builds one column per day and
' one row per function, with hidden state rows 0-1 and the "Valgt" row 2 above them. It fills
' FunktionValue, Lock, NormSats, Helligdage and Bemanding, and TimerLock_Tick, CellPainting and
' TjekForArbejdsRegler all index those arrays by column and row. While IndlaeserData is True
' during a load, painting and the MouseUp norm recalculation are skipped. Undo and redo pop
' StakIndhold entries from the two shared stacks and write them back through
' Plan_Wish_Module.GemKoder, then reload the codes with Henterkoder. Copy, paste and rule checks
' share the chosen codes held in row 0.
Imports Newtonsoft.Json
Imports System.Data.SqlClient

Partial Public Class Plan_wish
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One grid is shared by the five saldi buttons. Its Tag names the saldi kind, and
    ''' GetSaldiBackGround receives both that Tag and the form.
    ''' </summary>
    Public WithEvents dgvSaldiBig As ClassFastDataGridView

    ''' <summary>
    ''' Passed unchanged to Get_Broken_Rules.GetWorkBreaks.
    ''' </summary>
    Private StopAtError As Boolean
    ''' <summary>
    ''' Set by TjekForArbejdsRegler. Entries are separated by "|", and each entry's fields are
    ''' separated by Chr(255). DataGridView1_MouseClickOpenKonflikter matches an entry by its day
    ''' tag and shows its second field.
    ''' </summary>
    Public ArbejdsTiderKonflikter As String

    ''' <summary>
    ''' One undo or redo entry. Dateint is compared with a column's HeaderCell.Tag to find the day.
    ''' PakkeInsert True means the entry below it belongs to the same package, so FortrydGendan
    ''' keeps popping.
    ''' </summary>
    Structure StakIndhold
        Dim OldCode As String
        Dim Dateint As String
        Dim Plannr As String
        Dim Id1 As String
        Dim PakkeInsert As Boolean

    End Structure
    ''' <summary>
    ''' Shared, so both stacks belong to the class rather than to one open form.
    ''' </summary>
    Public Shared stackTable As New Stack(Of StakIndhold)
    Public Shared stackTableForward As New Stack(Of StakIndhold)

    ''' <summary>
    ''' col comes from a hit test and is -1 outside the day columns. Koordinate is the mouse X, and
    ''' the box is drawn 14 pixels to its right. Every matching entry adds one line. Example: the
    ''' entry T &amp; Chr(255) &amp; "msg" matches tag T and adds "msg".
    ''' </summary>
    Private Sub DataGridView1_MouseClickOpenKonflikter(ByVal col As Integer, ByVal Koordinate As Integer)
        If col > -1 Then

            ArbejdstidText.Text = ""
            Dim Split As String() = ArbejdsTiderKonflikter.Split("|")
            For I As Integer = 0 To Split.Count - 1
                ' The leading Chr(255) lets a tag that starts an entry match. The trailing
                ' Chr(255) stops a tag from matching a longer value that begins with it.
                If InStr(Chr(255) & Split(I), CStr(Chr(255) _
                & DataGridView1.Columns(col).HeaderCell.Tag _
                & Chr(255))) > 0 Then
                    Dim Split2 As String() = Split(I).Split(CStr(Chr(255)))
                    ArbejdstidText.Text &= Split2(1) & vbNewLine
                    ArbejdstidText.Left = Koordinate + 14
                    ArbejdstidText.Visible = True
                End If
            Next
        End If
    End Sub

    Private Sub DataGridView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseLeave
        ArbejdstidText.Visible = False
    End Sub

    Private Sub Afbrydpakker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Afbrydpakker.Click
        PanelPakker.Visible = False
    End Sub

    Private Sub FarveFunktionChecked_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FarveFunktionChecked.CheckedChanged

        DataGridView1.Refresh()

    End Sub


    ''' <summary>
    ''' Rebuilds Lock for each day on every tick. Each day starts from the stored WishPlan.Lock,
    ''' then gets the ids of functions whose column 19 locks that day, each followed by "-".
    ''' </summary>
    Private Sub TimerLock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLock.Tick

        Dim Ds As New DataSet

        Dim sqltxt As String
        Dim SqlPara(3) As SqlParameter
        SqlPara(0) = New SqlParameter("@Plannr", Plannr.ToString())
        SqlPara(1) = New SqlParameter("@Lokalnogle", Lokalnogle)
        SqlPara(2) = New SqlParameter("@Start", datotodate(Start))
        SqlPara(3) = New SqlParameter("@Slut", datotodate(Slut))

        ' The "####" placeholder becomes AntalDage, so at most one row per day is read. The
        ' ordering by Dato lines row f up with grid column f and Lock(f).
        sqltxt = " SELECT top #### GETDATE() as ServerTime, Dato, WishPlanAdmin.Runde1, WishPlanAdmin.Runde2, WishPlanAdmin.Runde_Lukke3, WishPlan.Lock FROM         WishPlanAdmin INNER JOIN WishPlan ON WishPlanAdmin.Lnogle = WishPlan.Lnogle " &
                " where PeriodeStart = @Start and PeriodeSlut = @Slut and Dato  >= @Start and  Dato  <= @Slut " &
                "and WishPlan.Lnogle = @Lokalnogle and WishPlan.Aplan = @Plannr and WishPlanAdmin.Lnogle = @Lokalnogle and WishPlanAdmin.Aplan = @Plannr  " &
                " order by Dato"

        If IsNumeric(AntalDage) = True Then
            sqltxt = sqltxt.Replace("####", AntalDage.ToString)
        End If
        Ds = connect_db.SQL_conV2(sqltxt, "Plan", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, SqlPara, False, True, "", "")


        For f = 0 To Ds.Tables("Plan").Rows.Count() - 1
            Lock(f) = Ds.Tables("Plan").Rows(f)("Lock").ToString()

            For z = 0 To FunktionValue.GetLength(0) - 1
                ' In VB a string compared with Nothing also equals "", so both null and empty
                ' column-19 values are skipped.
                If FunktionValue(z, 19) <> Nothing AndAlso FunktionValue(z, 19) <> "False" Then
                    ' A value containing "-" holds seven flags, Monday first. Example:
                    ' "0-0-0-0-0-1-1" locks Saturdays and Sundays.
                    If InStr(FunktionValue(z, 19), "-") > 0 Then
                        ' DayOfWeek - 1 maps Monday 1 to flag 0. Sunday gives -1 and is moved to
                        ' flag 6 on the next lines.
                        Dim Dayweek As Integer = datetodato(Ds.Tables("Plan").Rows(f)("Dato"), "").DayOfWeek - 1
                        If Dayweek = -1 Then
                            Dayweek = 6
                        End If
                        If FunktionValue(z, 19).Split("-")(Dayweek) = "1" Then
                            ' The trailing "-" keeps ids delimited, so CellPainting can search "-"
                            ' & Lock for "-" & Id & "-" without partial matches.
                            Lock(f) &= FunktionValue(z, 0) & "-"
                        End If
                    End If

                    If FunktionValue(z, 19) = "True" Then
                        Lock(f) &= FunktionValue(z, 0) & "-"
                    End If

                End If
            Next
        Next
        DataGridView1.Refresh()
        ' Rounds are judged by the database's GETDATE, so the client clock does not matter. All
        ' rows carry the same admin values, so row 0 is enough.
        If Ds.Tables("Plan").Rows.Count > 0 Then
            TjekRunde(Ds.Tables("Plan").Rows(0)("ServerTime").ToString, Ds.Tables("Plan").Rows(0)("Runde2").ToString, Ds.Tables("Plan").Rows(0)("Runde_Lukke3").ToString)
        End If
    End Sub

    ''' <summary>
    ''' Each later check overwrites the label, so a date past both limits ends at "Interval: 3". The
    ''' comparisons are strict, so on the limit date itself the earlier interval still applies. The
    ''' first ten characters of ServerTime are taken as the date part.
    ''' </summary>
    Private Sub TjekRunde(ByVal ServerTime As String, ByVal Runde_2 As String, ByVal Runde_3 As String)
        Runde2 = False
        Runde3 = False

        Dim ServerDateInt As Integer = datotodate(CDate(ServerTime.Substring(0, 10)))

        Runde.Text = "Interval: 1"
        If ServerDateInt > Runde_2 Then
            Runde2 = True
            Runde.Text = "Interval: 2"
        End If

        If ServerDateInt > Runde_3 Then
            Runde3 = True
            Runde.Text = "Interval: 3"
        End If

    End Sub
    ''' <summary>
    ''' Splits on line feed and rejoins with vbNewLine, so each conflict gets its own line under the
    ''' heading text.
    ''' </summary>
    Private Sub DerErOverlap(ByVal Tekst As String)

        Dim tekst1 As String() = Tekst.Split(vbLf)
        Dim TekstUd As String
        TekstUd = "Du kan ikke gå videre forend konflikter er rettet:" & vbNewLine

        For i As Integer = 0 To tekst1.Count() - 1
            TekstUd &= tekst1(i) & vbNewLine
        Next

        MsgBox(TekstUd)

    End Sub


    Private Sub TjekForArbejdsRegler()

        datetodato(DataGridView1.Columns(0).HeaderCell.Tag, "")

        ' x becomes the first day whose Lock lacks "-1000-". If every day is locked, x stays 0 and
        ' the check starts at the first column.
        Dim x As Integer = 0

        For i As Integer = 0 To DataGridView1.Columns.Count() - 1
            If InStr(Lock(i), "-1000-") = 0 Then
                x = i
                Exit For
            End If
        Next


        ' Sends the logged-on user as a one-element JSON array. The plan range runs from the first
        ' day to 40 days after the last day, and the check range runs from column x to the last
        ' day.
        Dim Resultat As String = Get_Broken_Rules.GetWorkBreaks(
                    JsonConvert.SerializeObject(New Object() {
                    New With {Plan_funk.Logon_user.Id1, Plan_funk.Logon_user.PlanAnsat, Plan_funk.Logon_user.LocalSingleRules, Plan_funk.Logon_user.ID}
                    }),
                    Lokalnogle,
                    Plannr,
                    DataGridView1.Columns(0).HeaderCell.Tag,
                    datotodate(datetodato(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag, "").AddDays(40)),
                    DataGridView1.Columns(x).HeaderCell.Tag,
                    DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag,
                    ParameterMttKoder_Helligdage.MTTKoder,
                    Overenskomst,
                    OverenskomstRegler,
                    StopAtError, Nothing)

        ' Only the first element of the returned list is used to fill the rule text and the
        ' conflict string.
        Dim deserialized As List(Of Get_Broken_Rules.Id1_PlanAnsat) = JsonConvert.DeserializeObject(Of List(Of Get_Broken_Rules.Id1_PlanAnsat))(Resultat)
        If deserialized(0) IsNot Nothing Then

            ArbejdsregelText.Text = deserialized(0).ArbejdsregelText
            ArbejdsTiderKonflikter = deserialized(0).ArbejdsTiderKonflikter

        End If


    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DataGridView1.Refresh()

    End Sub

    ''' <summary>
    ''' Sets the saldi kind and a preferred width, capped at 10 pixels less than GroupBoxSaldi.
    ''' Example: a 400-pixel group box cuts 460 to 390. The load uses Start, so it follows the
    ''' loaded period.
    ''' </summary>
    Private Sub AfspButton_Click(sender As Object, e As EventArgs) Handles AfspButton.Click
        dgvSaldiBig.Tag = "Afsp"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 460
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True


    End Sub

    ''' <summary>
    ''' Same pattern with kind "Ferie" and a preferred width of 630.
    ''' </summary>
    Private Sub FeButton_Click(sender As Object, e As EventArgs) Handles FeButton.Click
        dgvSaldiBig.Tag = "Ferie"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 630
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If

        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub


    ''' <summary>
    ''' Same pattern with kind "6Ferie" and a preferred width of 370.
    ''' </summary>
    Private Sub Fe6Button_Click(sender As Object, e As EventArgs) Handles Fe6Button.Click
        dgvSaldiBig.Tag = "6Ferie"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 370
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub

    ''' <summary>
    ''' Same pattern with kind "OmsorgSenior" and a preferred width of 385.
    ''' </summary>
    Private Sub OmsSeniorButton_Click(sender As Object, e As EventArgs) Handles OmsSeniorButton.Click
        dgvSaldiBig.Tag = "OmsorgSenior"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 385
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True
    End Sub

    ''' <summary>
    ''' Same pattern with kind "SHF" and a preferred width of 354.
    ''' </summary>
    Private Sub SHFButton_Click(sender As Object, e As EventArgs) Handles SHFSaldi.Click
        dgvSaldiBig.Tag = "SHF"
        dgvSaldiBig.Visible = True
        dgvSaldiBig.Width = 354
        If dgvSaldiBig.Width > GroupBoxSaldi.Width - 10 Then
            dgvSaldiBig.Width = GroupBoxSaldi.Width - 10
        End If


        If dgvSaldiBig.Visible = True Then
            GetSaldi.GetSaldiBackGround(dgvSaldiBig.Tag, datotodate(Start), 2, "0", Me)
        End If
        dgvSaldiBig.Visible = True

    End Sub

    ''' <summary>
    ''' The button and the menu item share this handler. Retning tells GemKoder which way the change
    ''' goes.
    ''' </summary>
    Private Sub Tilbage_Click(sender As Object, e As EventArgs) Handles Tilbage.Click, UndoToolStripMenuItem.Click
        FortrydGendan(stackTable, "Back")
    End Sub

    Private Sub Frem_Click(sender As Object, e As EventArgs) Handles Frem.Click, RedoToolStripMenuItem.Click
        FortrydGendan(stackTableForward, "Forward")
    End Sub

    ''' <summary>
    ''' Writes the popped code back through GemKoder, which puts the replaced code on the other
    ''' stack. A package is undone as a whole.
    ''' </summary>
    Private Sub FortrydGendan(Stak As Stack(Of StakIndhold), Retning As String)
        ' An empty stack makes undo or redo a no-op.
        If Stak.Count = 0 Then Exit Sub
        Dim s As StakIndhold = Stak.Pop
        Dim Col As Integer = -1
        ' There is no Exit For, so the last column with that date wins. If the date lies outside
        ' the loaded period, Col stays -1 and the entry is dropped without writing anything.
        For c As Integer = 0 To DataGridView1.Columns.Count - 1
            If CStr(DataGridView1.Columns(c).HeaderCell.Tag) = s.Dateint Then Col = c
        Next
        If Col > -1 Then Plan_Wish_Module.GemKoder("User", s.OldCode, s.Dateint, s.Plannr, s.Id1, FunktionValue, Retning, s.PakkeInsert, Col)
        ' Recursion continues while the popped entry has PakkeInsert True. Example: top-down flags
        ' True, True, False, X pop and write three entries, X stays, and Henterkoder runs once at
        ' the end.
        If Stak.Count > 0 AndAlso s.PakkeInsert Then FortrydGendan(Stak, Retning) Else Henterkoder()
    End Sub

    Private Sub OpdaterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpdaterToolStripMenuItem.Click
        Henterkoder()
    End Sub

    Private Sub PeriodeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PeriodeToolStripMenuItem.Click
        ValgPeriodePanel.Visible = True
        ValgPeriodePanel.BringToFront()
    End Sub

    ''' <summary>
    ''' Lists the periods open for users (WishPlanAdmin.OpenForUser = 'True') in PeriodeDGV and
    ''' loads the first one that has not ended.
    ''' </summary>
    Private Sub Plan_wish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both queries below share these parameters. The second one uses @Aplan as the Plan id.
        Dim Para() As SqlParameter = {New SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Aplan", Plannr.ToString)}
        Dim ds As DataSet = SQL_conV2("SELECT PeriodeStart, PeriodeSlut, Meddelelse FROM WishPlanAdmin where OpenForUser = 'True' and Lnogle = @Lnogle and Aplan = @Aplan order by PeriodeStart", "Periode", "Plan_wish Plan_wish_Load", Para, False, True, "", "")
        ' Read from the first row and later passed to FindNorm_Overenskomst for every day.
        IkkeHelligdage = SQL_conV2("SELECT IkkeHelligdage FROM [Plan] where Lnogle = @Lnogle and id = @Aplan", "Plan", "Plan_wish Plan_wish_Load", Para, False, True, "", "").Tables("Plan").Rows(0)(0).ToString
        PeriodeDGV.Rows.Clear()
        ' Columns are added only once, so reopening the list keeps a single set.
        If PeriodeDGV.Columns.Count = 0 Then
            PeriodeDGV.Columns.Add("Start", "Start")
            PeriodeDGV.Columns.Add("Slut", "Slut")
            PeriodeDGV.Columns.Add("Meddelelse", "Meddelelse")
            PeriodeDGV.Columns("Meddelelse").Visible = False
        End If
        Dim Valgt As Integer = -1
        For Each r As DataRow In ds.Tables("Periode").Rows
            Dim Til As Date = datetodato(r("PeriodeSlut"), "")
            PeriodeDGV.Rows.Add(datetodato(r("PeriodeStart"), "").ToShortDateString, Til.ToShortDateString, r("Meddelelse").ToString)
            ' Rows come ordered by PeriodeStart, so this picks the earliest period whose end is
            ' today or later.
            If Valgt = -1 AndAlso Til >= Today Then Valgt = PeriodeDGV.Rows.Count - 1
        Next
        ' If every period has ended, the last, latest-starting period is used. The message below
        ' appears only when no rows exist.
        If Valgt = -1 Then Valgt = PeriodeDGV.Rows.Count - 1
        If Valgt = -1 Then
            MsgBox("Der er ingen ønskeperiode åben for denne plan")
            Exit Sub
        End If
        LoadPeriode(Valgt)
    End Sub

    ''' <summary>
    ''' Builds the grid for the period in PeriodeDGV row Valgt: rows 0-2 (codes, unused, presented
    ''' code) and one row per function from StartRowFunktioner; FunktionValue is shifted so its
    ''' row index is the grid row.
    ''' </summary>
    Private Sub LoadPeriode(Valgt As Integer)
        ' Stops painting and norm recalculation while the arrays are resized. It is reset at the
        ' end of the method.
        IndlaeserData = True
        Cursor = Cursors.WaitCursor
        Start = CDate(PeriodeDGV.Rows(Valgt).Cells("Start").Value)
        Slut = CDate(PeriodeDGV.Rows(Valgt).Cells("Slut").Value)
        ' Counts inclusively. Example: a Slut 13 days after Start gives 14 days.
        AntalDage = (Slut - Start).Days + 1
        Periode.Text = Start.ToShortDateString & " - " & Slut.ToShortDateString
        MeddelelseTextBox.Text = PeriodeDGV.Rows(Valgt).Cells("Meddelelse").Value.ToString
        PlanAnsat = GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, Logon_user.PlanAnsat, Logon_user.PlanAnsatSD.ToString, Logon_user.TopInst.ToString, Logon_user.Inst.ToString, Logon_user.AfsCode.ToString, Logon_user.plustid.ToString)
        StartRowFunktioner = 3
        AnsatIHelePeriodePaaPlan = "," : IkkeAnsatIHelePeriodePaaPlan = ","
        Dim f(,) As String = GetFunktionInVariable(Plannr, datotodate(Start), datotodate(Slut))
        ' Three padding rows come before the function rows, so f row 0 becomes FunktionValue row
        ' 3.
        ReDim FunktionValue(f.GetLength(0) - 1 + StartRowFunktioner, f.GetLength(1) - 1)
        For r As Integer = 0 To FunktionValue.GetLength(0) - 1
            For c As Integer = 0 To FunktionValue.GetLength(1) - 1
                ' Padding rows hold "" except columns 23 and 24, which hold "0".
                FunktionValue(r, c) = If(r < StartRowFunktioner, If(c = 23 OrElse c = 24, "0", ""), f(r - StartRowFunktioner, c))
            Next
        Next
        Dim AntalRows As Integer = FunktionValue.GetLength(0) - 1 ' the last row of f is the catch-all -1
        Dim Para() As SqlParameter = {New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle), New SqlParameter("@Plannr", Plannr.ToString), New SqlParameter("@Start", datotodate(Start)), New SqlParameter("@Slut", datotodate(Slut))}
        ' Dates are created only when none exist in the range. A partly filled range is left as it
        ' is.
        If SQL_conV2("SELECT Dato FROM WishPlan where Lnogle = @Lokalnogle and Aplan = @Plannr and Dato >= @Start and Dato <= @Slut", "Plan", "Plan_wish LoadPeriode", Para, False, True, "", "").Tables("Plan").Rows.Count = 0 Then OpretDatoer(Start, Slut)

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        ' The day arrays are sized by AntalDage. Bemanding and FunktinAntal use AntalRows, which
        ' matches the grid rows.
        ReDim NormSats(AntalDage - 1, 5), Lock(AntalDage - 1), Helligdage(AntalDage - 1, 12), Bemanding(AntalDage - 1, AntalRows - 1), FunktinAntal(AntalRows - 1)
        For i As Integer = 0 To AntalDage - 1
            Dim d As Date = Start.AddDays(i)
            DataGridView1.Columns.Add("D" & i, Dagiugen(d.DayOfWeek, False) & " " & d.Day & "/" & d.Month)
            DataGridView1.Columns(i).HeaderCell.Tag = datotodate(d)
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Example: TrackBar value 2 gives 30 + 2 * 15 = 60 pixels.
            DataGridView1.Columns(i).Width = 30 + TrackBar1.Value * 15
            ' S is "|"-separated. S(4) goes to NormSats column 5, S(6) to column 4, and S(5) is
            ' not stored. A column-1 value of "-1" greys the whole day.
            Dim S() As String = FindNorm_Overenskomst(Plannr, PlanAnsat, datotodate(d), False, IkkeHelligdage, Overenskomst, OverenskomstRegler, Logon_user).ToString.Split("|")
            NormSats(i, 0) = S(0) : NormSats(i, 1) = S(1) : NormSats(i, 2) = S(2) : NormSats(i, 3) = S(3) : NormSats(i, 5) = S(4) : NormSats(i, 4) = S(6)
            If Not IsNumeric(NormSats(i, 2)) Then NormSats(i, 2) = "0"
            If NormSats(i, 1) = "-1" Then DataGridView1.Columns(i).DefaultCellStyle.BackColor = Color.DarkGray
        Next
        ' Has to run before the row loop, because Dag reads Helligdage(i, 4).
        FindHelligdage()

        TekstRow = -1
        DataGridView1.Rows.Add(AntalRows)
        DataGridView1.Rows(0).Visible = False
        DataGridView1.Rows(1).Visible = False
        DataGridView1.Rows(2).HeaderCell.Value = "Valgt"
        For r As Integer = StartRowFunktioner To AntalRows - 1
            DataGridView1.Rows(r).HeaderCell.Value = FunktionValue(r, 3)
            DataGridView1.Rows(r).HeaderCell.Tag = FunktionValue(r, 0)
            ' Only the first function marked "Text" becomes TekstRow. Every other cell is
            ' read-only.
            If FunktionValue(r, 8) = "Text" AndAlso TekstRow = -1 Then TekstRow = r
            For i As Integer = 0 To AntalDage - 1
                DataGridView1.Rows(r).Cells(i).ReadOnly = (r <> TekstRow)
                ' Staffing per weekday (Monday first) is Bemanding1 in even weeks and Bemanding2 in
                ' odd weeks, as in Plan_Wish_Planner_Overview; holidays use the Sunday value.
                Dim d As Date = Start.AddDays(i)
                ' Example: column 4 "2-2-2-2-2-1-1" and column 5 "3-3-3-3-3-1-1". In an even week
                ' the joined split starts with the column-4 values, in an odd week with column 5.
                ' Dag only reaches index 6, so only the first seven values count.
                Dim Satser() As String = If(Date2Weeknumber(d) Mod 2 = 0, FunktionValue(r, 4) & "-" & FunktionValue(r, 5), FunktionValue(r, 5) & "-" & FunktionValue(r, 4)).Split("-")
                ' (DayOfWeek + 6) Mod 7 maps Monday 1 to 0 and Sunday 0 to 6. A holiday forces 6.
                Dim Dag As Integer = If(Helligdage(i, 4) <> "", 6, (d.DayOfWeek + 6) Mod 7)
                ' The length check skips rate strings with too few values for that day.
                If FunktionValue(r, 4) <> "" AndAlso Dag < Satser.Length Then Bemanding(i, r) = Satser(Dag)
            Next
        Next
        ' Row 0 has to be filled by Henterkoder before the counts below read it.
        Henterkoder()
        HentTekst()
        For r As Integer = StartRowFunktioner To AntalRows - 1
            FunktinAntal(r) = 0
            For i As Integer = 0 To AntalDage - 1
                ' In row 0 each code is preceded by Chr(254). Adding "|" lets the last code match,
                ' and the leading Chr(254) lets the first match. FunktinAntal(r) ends as the
                ' number of days on which function r is chosen.
                If InStr(Chr(254) & DataGridView1.Rows(0).Cells(i).Value & "|", Chr(254) & FunktionValue(r, 0) & "|") > 0 Then FunktinAntal(r) += 1
            Next
        Next
        TaelIHverFunktion()
        NormtidUdregn()
        ValgPeriodePanel.Visible = False
        GroupBox4.Visible = True
        IndlaeserData = False
        Cursor = Cursors.Default
    End Sub

    Private Sub PeriodeDGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles PeriodeDGV.CellDoubleClick
        If e.RowIndex > -1 Then LoadPeriode(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Reloads the row whose Start equals the loaded Start, or row 0 if none matches.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If PeriodeDGV.Rows.Count = 0 Then Exit Sub
        Dim Valgt As Integer = 0
        For r As Integer = 0 To PeriodeDGV.Rows.Count - 1
            If CDate(PeriodeDGV.Rows(r).Cells("Start").Value) = Start Then Valgt = r
        Next
        LoadPeriode(Valgt)
    End Sub

    ''' <summary>
    ''' Copies the chosen codes of the selected days (columns of the selected cells), in the form
    ''' PasteCeller reads.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Dim Dage As New List(Of String)
        For c As Integer = 0 To DataGridView1.ColumnCount - 1
            ' Walks columns in grid order, so days are copied left to right whatever the selection
            ' order was.
            If DataGridView1.SelectedCells.Cast(Of DataGridViewCell).Any(Function(x) x.ColumnIndex = c) Then
                ' Example: a row-0 value of Chr(254) & "12" & Chr(254) & "15" becomes "12,1þ15,1".
                ' Empty pieces are dropped.
                Dage.Add(String.Join("þ", If(DataGridView1.Rows(0).Cells(c).Value, "").ToString.Split(Chr(254)).Where(Function(k) k <> "").Select(Function(k) k & ",1")))
            End If
        Next
        ' Days are joined with Chr(255).
        Copy = String.Join(Chr(255), Dage)
        PasteToolStripMenuItem.Enabled = True
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        ' After pasting, the norm is recalculated, old rule text is cleared and the rules are
        ' checked again.
        PasteCeller()
        NormtidUdregn()
        ArbejdsregelText.Text = ""
        TjekForArbejdsRegler()
        DataGridView1.Refresh()
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Data_keydown(sender, e)
        ' Ctrl+C and Ctrl+V go through the menu items, so keys and menus share one path.
        ' Data_keydown runs first.
        If e.Control AndAlso e.KeyCode = Keys.C Then CopyToolStripMenuItem.PerformClick() : e.Handled = True
        If e.Control AndAlso e.KeyCode = Keys.V Then PasteToolStripMenuItem.PerformClick() : e.Handled = True
    End Sub

    Private Sub DataGridView1_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyUp
        Data_keyup(sender, e)
    End Sub

    ''' <summary>Only the note row (TekstRow) is edited in the grid; wishes are set by double-click.</summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If e.RowIndex <> TekstRow OrElse DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then e.Cancel = True
    End Sub

    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        ' Removing before adding keeps a reused editing control from getting the handlers twice.
        ' RemoveHandler with no attached handler does nothing.
        RemoveHandler e.Control.KeyDown, AddressOf Data_keydown
        RemoveHandler e.Control.KeyUp, AddressOf Data_keyup
        AddHandler e.Control.KeyDown, AddressOf Data_keydown
        AddHandler e.Control.KeyUp, AddressOf Data_keyup
    End Sub

    ''' <summary>
    ''' Locked days/functions are grey; a chosen function shows its colour (or light green when
    ''' "Vis farver for funktion" is off); a full function in round 2 is light salmon.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Skips hidden state rows, headers, columns past Lock, and any paint during a load.
        If IndlaeserData OrElse e.RowIndex < StartRowFunktioner OrElse e.ColumnIndex < 0 OrElse Lock Is Nothing OrElse e.ColumnIndex > Lock.Length - 1 Then Exit Sub
        Dim Id As String = FunktionValue(e.RowIndex, 0)
        ' Grey takes precedence: "-0-" or "-1000-" in the day's Lock, the function's own id in it,
        ' or a norm column 1 of "-1".
        If InStr(Lock(e.ColumnIndex), "-0-") > 0 OrElse InStr(Lock(e.ColumnIndex), "-1000-") > 0 OrElse InStr("-" & Lock(e.ColumnIndex), "-" & Id & "-") > 0 OrElse NormSats(e.ColumnIndex, 1) = "-1" Then
            e.CellStyle.BackColor = Color.LightGray
        ElseIf InStr(Chr(254) & DataGridView1.Rows(0).Cells(e.ColumnIndex).Value & "|", Chr(254) & Id & "|") > 0 Then
            e.CellStyle.BackColor = If(FarveFunktionChecked.Checked AndAlso FunktionValue(e.RowIndex, 2) <> "", ColorTranslator.FromHtml(FunktionValue(e.RowIndex, 2)), Color.LightGreen)
        ElseIf Runde2 AndAlso IsNumeric(e.Value) = False AndAlso IsNumeric(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) AndAlso IsNumeric(Bemanding(e.ColumnIndex, e.RowIndex)) AndAlso FunktionValue(e.RowIndex, 18) <> "True" Then
            ' Example: a Tag of 3 against a Bemanding of 3 or less turns the cell salmon.
            If CInt(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) >= CInt(Bemanding(e.ColumnIndex, e.RowIndex)) Then e.CellStyle.BackColor = Color.LightSalmon
        End If
    End Sub

    ''' <summary>
    ''' A left click shows the work-time conflicts of the day; a right click on selected
    ''' function cells offers to move the day's codes to a "MoveTo" function (IndsatValgtCode).
    ''' </summary>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        Dim hit As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Left Then
            ' A left click always ends here, whether or not conflicts are shown.
            If ArbejdsTiderKonflikter <> "" Then DataGridView1_MouseClickOpenKonflikter(hit.ColumnIndex, e.X)
            Exit Sub
        End If
        ' The context menu opens only on function rows within day columns.
        If hit.RowIndex < StartRowFunktioner OrElse hit.ColumnIndex < 0 Then Exit Sub
        ' Clicking an unselected cell moves the selection to it. Clicking inside an existing
        ' selection keeps that selection for the move.
        If Not DataGridView1.Rows(hit.RowIndex).Cells(hit.ColumnIndex).Selected Then DataGridView1.CurrentCell = DataGridView1.Rows(hit.RowIndex).Cells(hit.ColumnIndex)
        Dim Menu As New ContextMenuStrip
        For r As Integer = StartRowFunktioner To DataGridView1.Rows.Count - 1
            ' Functions whose column 8 contains the "MoveToÿ" marker become move targets.
            If InStr(FunktionValue(r, 8), "MoveToÿ") > 0 Then
                Dim item As ToolStripItem = Menu.Items.Add("Flyt til " & FunktionValue(r, 3))
                ' IndsatValgtCode reads the target row from the part before "|".
                item.Tag = r & "|Flyt"
                AddHandler item.Click, AddressOf IndsatValgtCode
            End If
        Next
        Menu.Items.Add(CopyToolStripMenuItem.Text, Nothing, Sub() CopyToolStripMenuItem.PerformClick())
        Menu.Items.Add(PasteToolStripMenuItem.Text, Nothing, Sub() PasteToolStripMenuItem.PerformClick())
        Menu.Show(DataGridView1, e.Location)
    End Sub

    Private Sub DataGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseUp
        ' A drag over several cells ends here; the norm label follows the current choices.
        If e.Button = MouseButtons.Left AndAlso Not IndlaeserData Then NormtidUdregn()
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' The conflict box is placed by the click position, so it is hidden when the grid moves.
        ArbejdstidText.Visible = False
    End Sub

    ''' <summary>Scrolls the grid to the day picked in the calendar.</summary>
    Private Sub MonthCalendar1_MouseUp(sender As Object, e As MouseEventArgs) Handles MonthCalendar1.MouseUp
        ' Days outside the loaded period match no column, so the grid does not scroll.
        Dim Dag As String = datotodate(MonthCalendar1.SelectionStart)
        For c As Integer = 0 To DataGridView1.ColumnCount - 1
            If CStr(DataGridView1.Columns(c).HeaderCell.Tag) = Dag Then DataGridView1.FirstDisplayedScrollingColumnIndex = c : Exit For
        Next
    End Sub

    Private Sub TrackBar1_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackBar1.MouseUp
        For Each c As DataGridViewColumn In DataGridView1.Columns
            ' Uses the same width formula as LoadPeriode.
            c.Width = 30 + TrackBar1.Value * 15
        Next
    End Sub
End Class
