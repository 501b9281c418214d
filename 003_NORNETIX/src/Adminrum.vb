' Adminrum is the administration form for one plan, keyed by Lokalnogle and Plan_new.plannr.
' opdate_Click reads the plan's [Plan] row and its Ugeplanadmin functions into the tabs while
' Loader is True, so the change events it triggers save nothing. Afterwards each setting change
' runs generelle_aendringer, which reads the [Plan] row again, writes every control's value back
' into it and saves it. The order grids, the Konflikter grid and the Begrænsninger editor each
' read and save their own Ugeplanadmin or Ugeplan_Funktions_regler rows. Every statement gets
' fresh parameters from PlanParm.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Adminrum
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents AdminTab As TabControl
    Friend WithEvents Rum As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Plandgv1 As DataGridView
    Friend WithEvents Printdgv As DataGridView
    Friend WithEvents Rfdgv As DataGridView
    Friend WithEvents Data As TabPage
    Friend WithEvents datadgv As DataGridView
    Friend WithEvents opdate As Button
    Friend WithEvents Label16 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents dag4 As NumericUpDown
    Friend WithEvents dag2 As NumericUpDown
    Friend WithEvents dag3 As NumericUpDown
    Friend WithEvents dag5 As NumericUpDown
    Friend WithEvents dag6 As NumericUpDown
    Friend WithEvents dag1 As NumericUpDown
    Friend WithEvents dag7 As NumericUpDown
    Friend WithEvents Bemanding1box As GroupBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Bemanding2box As GroupBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Uge2Dag7 As NumericUpDown
    Friend WithEvents Label21 As Label
    Friend WithEvents Uge2Dag4 As NumericUpDown
    Friend WithEvents Label22 As Label
    Friend WithEvents Uge2Dag2 As NumericUpDown
    Friend WithEvents Label23 As Label
    Friend WithEvents Uge2Dag3 As NumericUpDown
    Friend WithEvents Label24 As Label
    Friend WithEvents Uge2Dag5 As NumericUpDown
    Friend WithEvents Label25 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Label78 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents OtherPlansPanel As Panel
    Friend WithEvents Label79 As Label
    Friend WithEvents OtherplansList As CheckedListBox

    ''' <summary>
    ''' konflikterDGV_load is "Ja" while TabPage4_Enter fills the Konflikter grid; that handler and
    ''' KonfliktDGV_CellValueChanged both test it so that filling saves nothing and a re-entry does
    ''' no work.
    ''' </summary>
    Dim MaxRows As Integer, RfMaxRows As Integer, Maxplaner As Integer, Navne(,) As String, Plannavne(,) As String, Maxplanerhent As Integer, hentet1 As String,
        hentet2 As String, hentet3 As String, hentet4 As String, img As Image, img1 As Image, bmp As Bitmap, bmp1 As Bitmap, RumNr() As String,
        konflikterDGV_load As String

    ''' <summary>
    ''' True until opdate has filled the controls, so the values InitializeComponent sets, and those
    ''' opdate sets, save nothing.
    ''' </summary>
    Dim Loader As Boolean = True

    ''' <summary>The plan's key and number, new for each statement.</summary>
    Private Function PlanParm(ParamArray Andre() As SqlClient.SqlParameter) As SqlClient.SqlParameter()
        ' A Nothing Lokalnogle is sent as "". The parameters are built anew on each call because
        ' ADO.NET lets a SqlParameter belong to only one command's collection at a time. Extra
        ' parameters, such as @Nr or @Id11, are appended after @Lnogle and @Plannr.
        Return {New SqlClient.SqlParameter("@Lnogle", If(Lokalnogle, "")), New SqlClient.SqlParameter("@Plannr", Plan_new.plannr)}.Concat(Andre).ToArray
    End Function

    ''' <summary>Stregdag efter vagt: Monday is 0, as [Plan].StregdagEfterVagt stores "-0-4-".</summary>
    Private Function Stregdage() As CheckBox()
        ' The array index is the day number that is stored. With Monday and Friday ticked, indexes
        ' 0 and 4 give "-0-4-".
        Return {StregMonday, StregTuesday, StregWednesday, StregThursday, StregFriday, StregSaturday, StregSunday}
    End Function

    ''' <summary>Each error colour box with its "Standard farve" box, in the order of Farvekolonner.</summary>
    Private Function Farvebokse() As PictureBox(,)
        ' Row i pairs the error box (column 0) with its standard box (column 1). It must stay in
        ' step with Farvekolonner, because both are walked with the same index i.
        Return {{PictureBoxKonflikt, PictureBox6}, {PictureBoxSog, PictureBox7}, {PictureBoxVikar, PictureBox9}, {PictureBoxForkertArbejdstid, PictureBox10}, {PictureBoxUkendt, PictureBox11}, {PictureBoxOffTime, PictureBox1}, {PictureBoxFerie, PictureBox2}}
    End Function
    ''' <summary>
    ''' Column names in Farvebokse row order. generelle_aendringer also joins them into its SELECT
    ''' list, so a name added here is read and written in both places.
    ''' </summary>
    Private ReadOnly Farvekolonner() As String = {"ErrorColorConflikt", "ErrorColorSearch", "ErrorColorVikar", "ErrorColorWrongTime", "ErrorColorUnknow", "ErrorColorOffTime", "ErrorColorFerie"}

    ''' <summary>An empty column shows the value Plan_funk takes in its place.</summary>
    Private Sub SaetTal(Boks As NumericUpDown, Vaerdi As Object, Optional Standard As Decimal = 0)
        ' The value is clamped to the box's range, because assigning a NumericUpDown a value
        ' outside Minimum..Maximum throws. For example, with a range of 0..100, 250 shows as 100.
        ' DBNull or text is not numeric, so the box shows Standard instead.
        Boks.Value = Math.Max(Boks.Minimum, Math.Min(Boks.Maximum, If(IsNumeric(Vaerdi), CDec(Vaerdi), Standard)))
    End Sub

    ''' <summary>
    ''' Update (FunktionWIZ clicks it after a save): the plan's functions into the list and the two
    ''' order grids, and the [Plan] row's settings into the other tabs, read as Plan_funk reads them.
    ''' </summary>
    Private Sub opdate_Click() Handles opdate.Click
        ' Set first, so every CheckedChanged, ValueChanged and TextChanged raised by the
        ' assignments below returns at once in generelle_aendringer.
        Loader = True
        ' The day lists are built only on the first update.
        If ComboBoxCountFromDay.DataSource Is Nothing Then
            ' Each combo gets a list of its own; Sunday is 0, as WeekendCountFromTo stores it.
            For Each Boks As ComboBox In {ComboBoxCountFromDay, ComboBoxCountToDay}
                Dim Dage As New ArrayList
                For Each d As String In "1Mandag,2Tirsdag,3Onsdag,4Torsdag,5Fredag,6Lørdag,0Søndag".Split(",")
                    ' The first character becomes the value (ShortName) and the rest the text
                    ' (FullName); "5Fredag" gives the value "5".
                    Dage.Add(New GroupItem(d.Substring(1), d.Substring(0, 1)))
                Next
                Boks.DataSource = Dage : Boks.DisplayMember = "FullName" : Boks.ValueMember = "ShortName"
            Next
        End If
        Dim Plan As DataSet = SQL_conV2("SELECT TOP 1 * FROM [Plan] where Lnogle = @Lnogle and id = @Plannr", "Plan", "Adminrum opdate", PlanParm())
        ' Without a row the method leaves Loader True, so no setting is saved until a later update
        ' finds the row.
        If Plan.Tables("Plan").Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = Plan.Tables("Plan").Rows(0)
        Dim Funk As DataTable = SQL_conV2("SELECT Nr, Navn, Tilhorende_koder, Beskrivelse FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle order by Gruppenr", "Funk", "Adminrum opdate", PlanParm()).Tables("Funk")
        Plandgv1.DataSource = Funk
        Plandgv1.Columns("Nr").Visible = False
        ' Both order grids are filled from their own queries, unbound, so that Flyt can move their
        ' rows.
        FyldOrden(Printdgv, "Gruppenr1")
        FyldOrden(Rfdgv, "Gruppenr")
        CheckedListBoxFunktioner.Items.Clear()
        CheckedListBoxFunktioner.DisplayMember = "FullName"
        For Each f As DataRow In Funk.Rows
            ' A function starts ticked when its Nr, wrapped in dashes, occurs in
            ' FaaKompetencerEjIndsaette. The dashes stop "-1-" from matching inside "-11-".
            CheckedListBoxFunktioner.Items.Add(New GroupItem(f("Navn").ToString, f("Nr").ToString), InStr(r("FaaKompetencerEjIndsaette").ToString, "-" & f("Nr").ToString & "-") > 0)
        Next
        ' A bit column gives "True" or "False" through ToString, and NULL gives "", so NULL shows
        ' as unchecked.
        ArbejdstidsreglerChecked.Checked = r("WorkRules").ToString = "True"
        NoBlockUserRulesWishPlan.Checked = r("NoBlockUserRulesWishPlan").ToString = "True"
        SeeOtherChoise.Checked = r("SeeOtherChoise").ToString = "True"
        SendMessageOnlyAccepted.Checked = r("SendMessageOnlyAccepted").ToString = "True"
        ShowOnlyAcceptPlans.Checked = r("ShowOnlyAcceptPlans").ToString = "True"
        VisAntalICelle.Checked = r("VisAntalICelle").ToString = "True"
        VisAntalICelleBruger.Checked = r("VisAntalICelleBruger").ToString = "True"
        VisNonKompetence.Checked = r("ShowNonKompetence").ToString = "True"
        ' An empty FaaKompetencer switches the autofordeling off; a number is the track bar's value.
        AutofordelFaaKompetencer.Checked = r("FaaKompetencer").ToString <> ""
        ' Val of an empty or non-numeric text is 0, and a value above Maximum is cut down to it.
        TrackBar1.Value = Math.Min(TrackBar1.Maximum, CInt(Val(r("FaaKompetencer").ToString)))
        SaetTal(Besked_antal_dage, r("Besked_antal_dage"))
        SaetTal(ForespoergselCantWishWeeksFromNow, r("ForespoergselCantWishWeeksFromNow"))
        SaetTal(LogoutTime, r("LogoutTime"), 10)
        SaetTal(Rest_tid_vises, r("Rest_timer_vises"))
        SaetTal(TimerPrUgeNorm, r("TimerPrUgeNorm"), 10)
        SaetTal(VagsedlerNorm, r("AllowCodeUserChangeNorm"))
        AdminrumOversigt.VagsedlerLoad(VagsedlerDGV, r("AllowCodeUserChange").ToString)
        NonCodesWeekendsHolydays.Text = r("NonCodesWeekendsHolydays").ToString.Trim(",")
        For i = 0 To 6
            Stregdage()(i).Checked = InStr(r("StregdagEfterVagt").ToString, "-" & i & "-") > 0
        Next
        Dim Weekend() As String = r("WeekendCountFromTo").ToString.Split("|")
        ' A missing or malformed value falls back to day 5 at 15:00 through day 1 at 07:00. In the
        ' combo lists those are Fredag and Mandag.
        If Weekend.Length <> 4 Then Weekend = "5|15:00|1|07:00".Split("|")
        ComboBoxCountFromDay.SelectedValue = Weekend(0)
        TextBoxCountFromDayTime.Text = Weekend(1)
        ComboBoxCountToDay.SelectedValue = Weekend(2)
        TextBoxCountToDayTime.Text = Weekend(3)
        ' An empty colour column shows the standard colour beside it, the one Plan_funk falls back to.
        For i = 0 To Farvekolonner.Length - 1
            Dim Farve As String = r(Farvekolonner(i)).ToString
            ' ColorTranslator.FromHtml accepts both "#RRGGBB" and named colours, which is what
            ' ColorTranslator.ToHtml writes back in generelle_aendringer.
            Farvebokse()(i, 0).BackColor = If(Farve = "", Farvebokse()(i, 1).BackColor, ColorTranslator.FromHtml(Farve))
        Next
        ' When the column is empty, the closed-room box keeps whatever colour it already shows.
        If r("Lukket_rum_farve").ToString <> "" Then C.BackColor = ColorTranslator.FromHtml(r("Lukket_rum_farve").ToString)
        ' Cleared only after every control is filled, so from now on each user change saves.
        Loader = False
    End Sub

    ''' <summary>Print order (Gruppenr1, as the read-only plans sort) or distribution order (Gruppenr).</summary>
    Private Sub FyldOrden(Dgv As DataGridView, Kolonne As String)
        ' The grid is rebuilt unbound, because Rows.Insert and Rows.RemoveAt throw on a data-bound
        ' DataGridView. The hidden Nr column is what Flyt matches against the database.
        Dgv.Columns.Clear()
        Dgv.Columns.Add("Nr", "Nr")
        Dgv.Columns.Add("Navn", "Navn")
        Dgv.Columns("Nr").Visible = False
        Dgv.Columns("Navn").ReadOnly = True
        ' Kolonne is placed directly into the SQL text; the only callers pass the literal column
        ' names "Gruppenr1" and "Gruppenr".
        For Each f As DataRow In SQL_conV2("SELECT Nr, Navn FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle order by " & Kolonne, "Funk", "Adminrum FyldOrden", PlanParm()).Tables("Funk").Rows
            Dgv.Rows.Add(f("Nr"), f("Navn"))
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected function one up or down and saves every function's place, 1 to n, in the
    ''' grid's column: Up1/Down1 the print order, up/down the distribution order.
    ''' </summary>
    Private Sub Flyt(sender As Object, e As EventArgs) Handles Up1.Click, Down1.Click, up.Click, down.Click
        ' Up1 and Down1 move within the print order, and every other sender moves within the
        ' distribution order.
        Dim Dgv As DataGridView = If(sender Is Up1 OrElse sender Is Down1, Printdgv, Rfdgv)
        If Dgv.CurrentRow Is Nothing Then Exit Sub
        Dim Fra As Integer = Dgv.CurrentRow.Index
        Dim Til As Integer = Fra + If(sender Is Up1 OrElse sender Is up, -1, 1)
        ' Moving the first row up, or the last row down, does nothing.
        If Til < 0 OrElse Til >= Dgv.Rows.Count Then Exit Sub
        Dim Raekke As DataGridViewRow = Dgv.Rows(Fra)
        Dgv.Rows.RemoveAt(Fra)
        Dgv.Rows.Insert(Til, Raekke)
        ' The current cell must be the visible Navn column, because setting CurrentCell to a cell
        ' in a hidden column throws.
        Dgv.CurrentCell = Dgv(1, Til)
        Dim Kolonne As String = If(Dgv Is Printdgv, "Gruppenr1", "Gruppenr")
        ' The final True asks SQL_conV2 for a pair. p(0) is the DataSet, and p(1) is passed back
        ' with it to SQL_SaveDatasetV2 to write the changed rows.
        Dim p() As Object = SQL_conV2("SELECT adminId1, Nr, " & Kolonne & " FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle", "Funk", "Adminrum Flyt", PlanParm(), True)
        For Each f As DataRow In p(0).Tables("Funk").Rows
            For i = 0 To Dgv.Rows.Count - 1
                ' Each function's place is its grid row plus one. For example, rows A, B, C with C
                ' moved up become A, C, B and are saved as A=1, C=2, B=3. A function not in the
                ' grid keeps its old value.
                If Dgv(0, i).Value.ToString = f("Nr").ToString Then f(Kolonne) = i + 1
            Next
        Next
        SQL_SaveDatasetV2(p(0), p(1), "Funk", "Adminrum Flyt", PlanParm())
    End Sub

    ''' <summary>
    ''' Every setting of the Generelt, Arbejdstidsregler, Optælling, Ønskeplan and Vagtsedler tabs is
    ''' written back to the plan's [Plan] row, under the columns Plan_funk.LoadGrounddataPlan reads.
    ''' </summary>
    Private Sub generelle_aendringer() Handles ArbejdstidsreglerChecked.CheckedChanged, AutofordelFaaKompetencer.CheckedChanged, Besked_antal_dage.ValueChanged, CheckedListBoxFunktioner.KeyUp, CheckedListBoxFunktioner.MouseUp, ComboBoxCountFromDay.SelectedIndexChanged, ComboBoxCountToDay.SelectedIndexChanged, ForespoergselCantWishWeeksFromNow.ValueChanged, LogoutTime.ValueChanged, NoBlockUserRulesWishPlan.CheckedChanged, NonCodesWeekendsHolydays.TextChanged, Rest_tid_vises.ValueChanged, SeeOtherChoise.CheckedChanged, SendMessageOnlyAccepted.CheckedChanged, ShowOnlyAcceptPlans.CheckedChanged,
            StregMonday.CheckedChanged, StregTuesday.CheckedChanged, StregWednesday.CheckedChanged, StregThursday.CheckedChanged, StregFriday.CheckedChanged, StregSaturday.CheckedChanged, StregSunday.CheckedChanged, TextBoxCountFromDayTime.TextChanged, TextBoxCountToDayTime.TextChanged, TimerPrUgeNorm.ValueChanged, TrackBar1.ValueChanged, VagsedlerNorm.ValueChanged, VisAntalICelle.CheckedChanged, VisAntalICelleBruger.CheckedChanged, VisNonKompetence.CheckedChanged
        ' This guard is what keeps opdate's own assignments from being written back.
        If Loader Then Exit Sub
        ' The row is read afresh on every change, and all listed columns are rewritten from the
        ' controls, not only the one that changed.
        Dim p() As Object = SQL_conV2("SELECT TOP 1 Id1, WorkRules, NoBlockUserRulesWishPlan, SeeOtherChoise, SendMessageOnlyAccepted, ShowOnlyAcceptPlans, VisAntalICelle, VisAntalICelleBruger, ShowNonKompetence, FaaKompetencer, FaaKompetencerEjIndsaette, Besked_antal_dage, ForespoergselCantWishWeeksFromNow, LogoutTime, Rest_timer_vises, TimerPrUgeNorm, AllowCodeUserChangeNorm, NonCodesWeekendsHolydays, StregdagEfterVagt, WeekendCountFromTo, Lukket_rum_farve, " & String.Join(", ", Farvekolonner) & " FROM [Plan] where Lnogle = @Lnogle and id = @Plannr", "Plan", "Adminrum generelle_aendringer", PlanParm(), True)
        If p(0).Tables("Plan").Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = p(0).Tables("Plan").Rows(0)
        r("WorkRules") = ArbejdstidsreglerChecked.Checked
        r("NoBlockUserRulesWishPlan") = NoBlockUserRulesWishPlan.Checked
        r("SeeOtherChoise") = SeeOtherChoise.Checked
        r("SendMessageOnlyAccepted") = SendMessageOnlyAccepted.Checked
        r("ShowOnlyAcceptPlans") = ShowOnlyAcceptPlans.Checked
        r("VisAntalICelle") = VisAntalICelle.Checked
        r("VisAntalICelleBruger") = VisAntalICelleBruger.Checked
        r("ShowNonKompetence") = VisNonKompetence.Checked
        ' An empty string switches the autofordeling off, and opdate reads it back as unchecked.
        r("FaaKompetencer") = If(AutofordelFaaKompetencer.Checked, TrackBar1.Value.ToString, "")
        ' The functions people with few competences must not be put in, as "-Nr-Nr-".
        Dim EjIndsaette As String = "-"
        ' CheckedItems is read on KeyUp and MouseUp rather than ItemCheck, because ItemCheck fires
        ' before the collection takes the new tick. With none ticked, the stored value is just
        ' "-".
        For Each f As GroupItem In CheckedListBoxFunktioner.CheckedItems
            EjIndsaette &= f.ShortName & "-"
        Next
        r("FaaKompetencerEjIndsaette") = EjIndsaette
        r("Besked_antal_dage") = Besked_antal_dage.Value
        r("ForespoergselCantWishWeeksFromNow") = ForespoergselCantWishWeeksFromNow.Value
        r("LogoutTime") = LogoutTime.Value
        r("Rest_timer_vises") = Rest_tid_vises.Value
        r("TimerPrUgeNorm") = TimerPrUgeNorm.Value
        r("AllowCodeUserChangeNorm") = VagsedlerNorm.Value
        ' Spaces and stray commas are stripped from both ends. For example, " ,12,24, " is stored
        ' as "12,24".
        r("NonCodesWeekendsHolydays") = NonCodesWeekendsHolydays.Text.Trim.Trim(",").Trim
        Dim Streg As String = "-"
        For i = 0 To 6
            If Stregdage()(i).Checked Then Streg &= i & "-"
        Next
        r("StregdagEfterVagt") = Streg
        ' This is the same four-part "from day|time|to day|time" form that opdate splits on "|".
        r("WeekendCountFromTo") = ComboBoxCountFromDay.SelectedValue & "|" & FormaterTid(TextBoxCountFromDayTime.Text) & "|" & ComboBoxCountToDay.SelectedValue & "|" & FormaterTid(TextBoxCountToDayTime.Text)
        r("Lukket_rum_farve") = ColorTranslator.ToHtml(C.BackColor)
        For i = 0 To Farvekolonner.Length - 1
            r(Farvekolonner(i)) = ColorTranslator.ToHtml(Farvebokse()(i, 0).BackColor)
        Next
        SQL_SaveDatasetV2(p(0), p(1), "Plan", "Adminrum generelle_aendringer", PlanParm())
    End Sub

    ''' <summary>A weekend count time is shown as hh:mm when the box is left.</summary>
    Private Sub TextBoxCountDayTime_Leave(sender As Object, e As EventArgs) Handles TextBoxCountFromDayTime.Leave, TextBoxCountToDayTime.Leave
        ' sender is late-bound, so one handler serves both text boxes.
        sender.Text = FormaterTid(sender.Text)
    End Sub

    ''' <summary>A colour box picks its colour in the colour dialog, and the colours are saved.</summary>
    Private Sub Farve_Click(sender As Object, e As EventArgs) Handles C.Click, PictureBoxKonflikt.Click, PictureBoxSog.Click, PictureBoxVikar.Click, PictureBoxForkertArbejdstid.Click, PictureBoxUkendt.Click, PictureBoxOffTime.Click, PictureBoxFerie.Click
        ColorDialog1.Color = sender.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' Only an OK result changes the box and saves. Because the save reads BackColor from
            ' every box, the new colour is written with the rest.
            sender.BackColor = ColorDialog1.Color
            generelle_aendringer()
        End If
    End Sub

    ''' <summary>A "Standard farve" box puts its colour back into the error colour box beside it.</summary>
    Private Sub Standardfarve_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click, PictureBox7.Click, PictureBox9.Click, PictureBox10.Click, PictureBox11.Click, PictureBox1.Click, PictureBox2.Click
        For i = 0 To Farvekolonner.Length - 1
            ' The standard box is found by reference in column 1, and its colour is copied into
            ' the error box on the same row.
            If sender Is Farvebokse()(i, 1) Then Farvebokse()(i, 0).BackColor = Farvebokse()(i, 1).BackColor
        Next
        generelle_aendringer()
    End Sub

    ''' <summary>"Ændre" unlocks the error colours.</summary>
    Private Sub CheckBox2_CheckedChanged() Handles CheckBox2.CheckedChanged
        ' GroupBox1 holds the error colour boxes, which stay disabled until the Ændre box is
        ' ticked.
        GroupBox1.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>The same staffing every week, or one box for even and one for odd weeks.</summary>
    Private Sub EnUge_CheckedChanged() Handles EnUge.CheckedChanged, EnUge.Click, ToUger.CheckedChanged, ToUger.Click
        ' Both radio buttons and their clicks run this handler, so the boxes follow whichever one
        ' is checked.
        Bemanding2box.Visible = ToUger.Checked
        Bemanding1box.Text = If(ToUger.Checked, "Lige uger", "Bemanding")
        Bemanding2box.Text = "Ulige uger"
    End Sub

    ''' <summary>The Vagtsedler codes are saved as AdminrumOversigt saves them.</summary>
    Private Sub VagsedlerDGV_CellValueChanged() Handles VagsedlerDGV.CellValueChanged
        If Loader Then Exit Sub
        ' Only the AllowCodeUserChange column is written, straight from the grid's codes,
        ' bypassing generelle_aendringer. The Loader test above skips the changes made while the
        ' grid is being loaded.
        SQL_commandV2("UPDATE [Plan] SET AllowCodeUserChange = @Koder WHERE Lnogle = @Lnogle AND id = @Plannr", "Adminrum VagsedlerDGV", PlanParm(New SqlClient.SqlParameter("@Koder", AdminrumOversigt.VagsedlerKoder(VagsedlerDGV))))
    End Sub

    ''' <summary>"Optælling af personer": the plan's count rows, as the overview's menu opens them.</summary>
    Private Sub Button2_Click() Handles Button2.Click
        Dim Optaelling As New Plan_Count_PeopleUI
        ' The dialog is told which plan to count before it is shown.
        Optaelling.Plannr = Plan_new.plannr
        Optaelling.ShowDialog(Me)
    End Sub

    Private Sub Wizard_knap_Click() Handles Wizard_knap.Click
        ' The wizard is modal, so this form waits until it closes.
        Dim f As New FunktionWIZ
        f.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Konflikter: a row and a column per function. A tick means the two cannot be staffed by the
    ''' same person at once (Kontrol), or, on plans with Kontrol_New, that they can
    ''' (Kontrol_New_OK_TOBE); both list the other functions as "-Nr-Nr-". Filling the grid can
    ''' enter the page again, which then does nothing.
    ''' </summary>
    Private Sub TabPage4_Enter() Handles TabPage4.Enter
        ' A re-entry caused by filling the grid finds the flag set and returns.
        If konflikterDGV_load = "Ja" Then Exit Sub
        konflikterDGV_load = "Ja"
        ' Disabled and without a current cell, the grid does not pick a cell of the rows it clears.
        KonfliktDGV.Enabled = False
        KonfliktDGV.CurrentCell = Nothing
        ' The grid is rebuilt from scratch on every entry. The loop below relies on
        ' Udfyld_konfliktDGVv leaving column 0 with the name, column 1 with the Nr, and one column
        ' per row from index 2 onward in row order.
        KonfliktDGV.Columns.Clear()
        Udfyld_konfliktDGVv()
        KontrolLabel.Visible = Not Plan_new.Kontrol_New
        KontrolNewLabel.Visible = Plan_new.Kontrol_New
        ' Kontrol_New decides both which label is shown and which column is read and written.
        Dim Kolonne As String = If(Plan_new.Kontrol_New, "Kontrol_New_OK_TOBE", "Kontrol")
        For Each f As DataRow In SQL_conV2("SELECT Nr, " & Kolonne & " FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle", "Funk", "Adminrum TabPage4", PlanParm()).Tables("Funk").Rows
            For Each Raekke As DataGridViewRow In KonfliktDGV.Rows
                If Raekke.Cells(1).Value.ToString <> f("Nr").ToString Then Continue For
                For i = 2 To KonfliktDGV.Columns.Count - 1
                    ' Column i belongs to the function in row i-2. For example, if this row's list
                    ' is "-3-7-" and row i-2 holds Nr 7, the cell is ticked.
                    Raekke.Cells(i).Value = InStr(f(Kolonne).ToString, "-" & KonfliktDGV(1, i - 2).Value.ToString & "-") > 0
                Next
            Next
        Next
        ' Set last, so the grid takes no input until every tick is in place.
        KonfliktDGV.Enabled = True
        konflikterDGV_load = ""
    End Sub

    ''' <summary>A tick is saved on the row's function, and mirrored onto the other function's row.</summary>
    Private Sub KonfliktDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles KonfliktDGV.CellValueChanged
        ' Column 0 is the name and column 1 the Nr, so only the tick columns from index 2 are
        ' saved.
        If konflikterDGV_load = "Ja" OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 2 Then Exit Sub
        Dim Kolonne As String = If(Plan_new.Kontrol_New, "Kontrol_New_OK_TOBE", "Kontrol")
        ' An unset tick cell holds Nothing, which counts as not ticked.
        Dim Afkrydset As Boolean = CBool(If(KonfliktDGV(e.ColumnIndex, e.RowIndex).Value, False))
        ' The column's function is the one in row ColumnIndex - 2, so its Nr is read from that
        ' row.
        Dim Andet As String = KonfliktDGV(1, e.ColumnIndex - 2).Value.ToString
        Dim Nr As Object = KonfliktDGV(1, e.RowIndex).Value
        Dim p() As Object = SQL_conV2("SELECT adminId1, " & Kolonne & " FROM Ugeplanadmin where Aplan = @Plannr and Lnogle = @Lnogle and Nr = @Nr", "Funk", "Adminrum KonfliktDGV", PlanParm(New SqlClient.SqlParameter("@Nr", Nr)), True)
        For Each f As DataRow In p(0).Tables("Funk").Rows
            Dim Liste As String = f(Kolonne).ToString
            ' An empty list starts as "-" so that Replace and the append keep the "-Nr-Nr-" form.
            If Liste = "" Then Liste = "-"
            ' The Nr is removed first, so ticking never adds it twice. For example, "-3-7-" with 7
            ' unticked becomes "-3-", and ticking 5 then gives "-3-5-".
            Liste = Liste.Replace("-" & Andet & "-", "-")
            If Afkrydset Then Liste &= Andet & "-"
            f(Kolonne) = Liste
        Next
        SQL_SaveDatasetV2(p(0), p(1), "Funk", "Adminrum KonfliktDGV", PlanParm(New SqlClient.SqlParameter("@Nr", Nr)))
        ' The mirror cell is the transposed position: row ColumnIndex - 2, column RowIndex + 2.
        ' Setting it raises this handler again, and that second call saves the other function's
        ' list. The comparison above stops the chain there, because the second call finds the
        ' first cell already equal.
        Dim Spejl As DataGridViewCell = KonfliktDGV(e.RowIndex + 2, e.ColumnIndex - 2)
        If CBool(If(Spejl.Value, False)) <> Afkrydset Then Spejl.Value = Afkrydset
    End Sub

    ''' <summary>A click on a tick box is committed at once, so CellValueChanged saves it.</summary>
    Private Sub KonfliktDGV_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles KonfliktDGV.CellMouseUp
        ' A DataGridView check-box cell keeps its new value as an uncommitted edit until EndEdit,
        ' so without this call CellValueChanged would not fire until the cell is left.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 2 Then KonfliktDGV.EndEdit()
    End Sub

    Private Sub TabPage4_Leave() Handles TabPage4.Leave
        ' A tick still being edited is committed, and so saved, before the page is left.
        KonfliktDGV.EndEdit()
    End Sub

    ''' <summary>The status bar names the two functions of the cell under the mouse.</summary>
    Private Sub KonfliktDGV_MouseMove(sender As Object, e As MouseEventArgs) Handles KonfliktDGV.MouseMove
        Dim Hit As DataGridView.HitTestInfo = KonfliktDGV.HitTest(e.X, e.Y)
        ' The hit is taken from the mouse position, because the current cell need not be the one
        ' under the pointer. Column 0 gives the row's name and the column header gives the other
        ' function.
        If Hit.RowIndex >= 0 AndAlso Hit.ColumnIndex >= 2 Then ToolStripStatusLabel1.Text = KonfliktDGV(0, Hit.RowIndex).Value & " / " & KonfliktDGV.Columns(Hit.ColumnIndex).HeaderText
    End Sub

    Private Sub KonfliktDGV_CellMouseLeave() Handles KonfliktDGV.CellMouseLeave
        ToolStripStatusLabel1.Text = ""
    End Sub

    ''' <summary>
    ''' Begrænsninger: the plan's limits on days in a function (Ugeplan_Funktions_regler, which
    ''' FunktionWIZ offers each function and the distribution applies).
    ''' </summary>
    Private Sub Funktionspage_Enter() Handles Funktionspage.Enter
        ' The list is reloaded on each entry, and the editor is reset to empty and disabled.
        dgv_Funktions_regler.DataSource = SQL_conV2("SELECT Id11, Navn, Maks_antal, Maks_antal_efter, Min_fri FROM Ugeplan_Funktions_regler where Aplan = @Plannr and Lnogle = @Lnogle order by Id11", "Regel", "Adminrum Funktionspage", PlanParm()).Tables("Regel")
        Cancel_Click()
    End Sub

    Private Sub dgv_Funktions_regler_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_Funktions_regler.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim Regel As DataGridViewRow = dgv_Funktions_regler.Rows(e.RowIndex)
        ' The editor is first cleared and enabled, then filled. A non-empty Id11 is what makes
        ' Gem_funktionregler update the rule instead of adding one.
        Opret_ny_Fregel_Click()
        Id11.Text = Regel.Cells("Id11").Value.ToString
        Funktion_regler.Text = Regel.Cells("Navn").Value.ToString
        SaetTal(Nm_Max_antal, Regel.Cells("Maks_antal").Value)
        SaetTal(Nm_Max_antal_efter, Regel.Cells("Maks_antal_efter").Value)
        SaetTal(Nm_min, Regel.Cells("Min_fri").Value)
        ' Only an existing rule can be deleted, so the delete button appears only here and is
        ' hidden again by Cancel_Click.
        Slet_funktions_regel.Visible = True
    End Sub

    Private Sub Opret_ny_Fregel_Click() Handles Opret_ny_Fregel.Click
        Cancel_Click()
        Funktions_regel_box.Enabled = True
        Gem_funktionregler.Enabled = True
        Funktion_regler.Focus()
    End Sub

    Private Sub Cancel_Click() Handles Cancel.Click
        Id11.Text = ""
        Funktion_regler.Text = ""
        ' These are the starting values for a new rule; the editor stays locked until
        ' Opret_ny_Fregel is clicked.
        Nm_Max_antal.Value = 1
        Nm_Max_antal_efter.Value = 1
        Nm_min.Value = 1
        Funktions_regel_box.Enabled = False
        Gem_funktionregler.Enabled = False
        Slet_funktions_regel.Visible = False
    End Sub

    ''' <summary>Saves the limit in the box; a new one gets the plan's next Id11.</summary>
    Private Sub Gem_funktionregler_Click() Handles Gem_funktionregler.Click
        If Funktion_regler.Text.Trim = "" Then
            MsgBox("Begrænsningen skal have et navn.")
            Exit Sub
        End If
        Dim p() As Object = SQL_conV2("SELECT * FROM Ugeplan_Funktions_regler where Aplan = @Plannr and Lnogle = @Lnogle", "Regel", "Adminrum Gem_funktionregler", PlanParm(), True)
        Dim Regler As DataTable = p(0).Tables("Regel")
        Dim Regel As DataRow = Nothing
        Dim NytId As Integer = 1
        ' One pass over the plan's rules finds the rule being edited and the next free Id11. For
        ' example, Ids 1, 2 and 5 give 6, and no rules give 1.
        For Each f As DataRow In Regler.Rows
            If f("Id11").ToString = Id11.Text Then Regel = f
            NytId = Math.Max(NytId, CInt(Val(f("Id11").ToString)) + 1)
        Next
        ' No match means an empty Id11 text, or a rule deleted elsewhere, so a new row is added
        ' with the plan's key, number and next Id.
        If Regel Is Nothing Then
            Regel = Regler.Rows.Add()
            Regel("Aplan") = Plan_new.plannr
            Regel("Lnogle") = Lokalnogle
            Regel("Id11") = NytId
        End If
        Regel("Navn") = Funktion_regler.Text.Trim
        Regel("Maks_antal") = Nm_Max_antal.Value
        Regel("Maks_antal_efter") = Nm_Max_antal_efter.Value
        Regel("Min_fri") = Nm_min.Value
        SQL_SaveDatasetV2(p(0), p(1), "Regel", "Adminrum Gem_funktionregler", PlanParm())
        ' The reload shows the saved rule and clears and locks the editor again.
        Funktionspage_Enter()
    End Sub

    Private Sub Slet_funktions_regel_Click() Handles Slet_funktions_regel.Click
        If MsgBox("Slet begrænsningen '" & Funktion_regler.Text & "'?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        ' Id11 text that is not a number is sent as 0 through Val. Afterwards the list is reloaded
        ' and the editor reset.
        SQL_commandV2("DELETE FROM Ugeplan_Funktions_regler where Aplan = @Plannr and Lnogle = @Lnogle and Id11 = @Id11", "Adminrum Slet_funktions_regel", PlanParm(New SqlClient.SqlParameter("@Id11", CInt(Val(Id11.Text)))))
        Funktionspage_Enter()
    End Sub
End Class
