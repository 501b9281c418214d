' Reacts to control events on the FunktionWIZ form by showing, hiding and moving panels, copying
' selections between weekday combo boxes and checkboxes, and reloading lists through queries sent
' to connect_db.SQL_con. The record being edited is the current row of DataGridView1, read through
' its Id1 cell, and Plan_new.plannr and ParameterGrouddata.Lokalnogle narrow every query to one
' plan and one local key. The shared Loading_Page flag stops the copy handlers while it is True,
' so values set during loading are not overwritten. RepeatButton is a separate button that raises
' Click over and over on a timer while the mouse is held down.
Imports System.Data.SqlClient
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each of the three known texts shows its own panel at position (9, 40) and hides the other
    ''' two, so only one panel is visible at a time; any other text leaves visibility as it is.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged


        If ComboBox1.Text = "ArbejdsTid" Then
            TidBox.Visible = True
            TidBox.Left = 9
            TidBox.Top = 40
            Vagtkodebox.Visible = False
            ForstFraGruppe.Visible = False
        End If

        If ComboBox1.Text = "Vagtkode" Then
            Vagtkodebox.Visible = True
            Vagtkodebox.Left = 9
            Vagtkodebox.Top = 40
            TidBox.Visible = False
            ForstFraGruppe.Visible = False
        End If

        If ComboBox1.Text = "Først fra gruppe" Then
            ForstFraGruppe.Visible = True
            ForstFraGruppe.Left = 9
            ForstFraGruppe.Top = 40
            TidBox.Visible = False
            Vagtkodebox.Visible = False
        End If

    End Sub

    Private Sub GB10_Enter(sender As System.Object, e As System.EventArgs) Handles GB10.Enter

    End Sub

    Private Sub UdgaaetFunktioner_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles UdgaaetFunktioner.CheckedChanged
        ' Each toggle of the checkbox runs udfyldDatagridview1 again.
        udfyldDatagridview1()
    End Sub

    Private Sub ImporterVikar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ImporterVikar.CheckedChanged
        If ImporterVikar.Checked = True Then
            OpretAutoTimeloennet.Visible = True
            ConvertImportCode.Visible = True
        Else
            OpretAutoTimeloennet.Visible = False
            OpretAutoTimeloennet.Checked = False
            ConvertImportCode.Visible = False
            ConvertImportCode.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' The FunktionsType dialog opens modally; once it closes, the type lists are refilled and the
    ''' checks in TypeListBox1 are set again from the Type column of the record being edited.
    ''' </summary>
    Private Sub Label74_Click(sender As System.Object, e As System.EventArgs) Handles Label74.Click

        Dim AdminSQLcmd_Special As String
        Dim DsSpecial As DataSet
        Dim [Type] As New FunktionsType
        [Type].ShowDialog(Me)
        [Type].Dispose()
        UdfyldTyper()

        ' Top 1 gives at most one row, and the Rows(0) read in the loop below expects that row to
        ' exist.
        AdminSQLcmd_Special = "select Top 1 * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Nr = " & DataGridView1.CurrentRow().Cells("Id1").Value.ToString
        DsSpecial = New System.Data.DataSet
        DsSpecial = connect_db.SQL_con(AdminSQLcmd_Special, "Ugeplanadmin", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        TypeListBox1.Visible = False
        ' The loop sets SelectedIndex on each item so that SelectedValue returns that item's
        ' value. The list stays hidden while this happens and is shown again only if it has items.
        For t = TypeListBox1.Items.Count - 1 To 0 Step -1
            TypeListBox1.SelectedIndex = t
            ' Type holds pipe-separated values, and padding both sides with pipes matches whole
            ' entries only. Example: Type "3|12" becomes "|3|12|", so value 12 matches through
            ' "|12|", while value 1 ("|1|") and value 2 ("|2|") do not.
            If InStr("|" & DsSpecial.Tables("Ugeplanadmin").Rows(0)("Type").ToString & "|", "|" & TypeListBox1.SelectedValue & "|") > 0 Then
                TypeListBox1.SetItemChecked(t, True)
            Else
                TypeListBox1.SetItemChecked(t, False)
            End If
        Next
        If TypeListBox1.Items.Count > 0 Then TypeListBox1.Visible = True

        Plan_new.Udfyldtyper()
    End Sub

    ''' <summary>
    ''' Fills FunktionListBox1 and fourteen combo boxes (ComboFL0–6 and ComboFU0–6). The same query
    ''' runs twice to give two separate DataSets: Adapter0 feeds the list box as it is, and adapter
    ''' gets extra rows for the combo boxes.
    ''' </summary>
    Private Sub Udfyld_SpcKompetencerCombobox()
        Dim AdminSQLcmd As Object
        ' And binds tighter than Or, so a row matches if it has the local key, Adgang '-G-' and a
        ' DateEnd not before today, or if it has the local key, a PaaPlan containing "-plannr-"
        ' (plan 5 matches '%-5-%') and a DateEnd not before today.
        AdminSQLcmd = "SELECT * FROM Kompetence where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Adgang = '-G-' and DateEnd >= " & DatoHelper.datotodate(Date.Now) & " or Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and PaaPlan like '%-" & Plan_new.plannr & "-%' and DateEnd >= " & DatoHelper.datotodate(Date.Now) & " order by KompNavn"
        Dim adapter As DataSet
        Dim Adapter0 As DataSet

        adapter = connect_db.SQL_con(AdminSQLcmd, "Komp", "OversigtDGV_CellContentClick", Nothing, False, True, "", "")
        Adapter0 = connect_db.SQL_con(AdminSQLcmd, "Komp", "OversigtDGV_CellContentClick", Nothing, False, True, "", "")


        ' Every Nr gets a "K" prefix (12 becomes "K12"), which keeps competence values apart from
        ' the "F"-prefixed function values added below.
        For i = 0 To Adapter0.Tables("Komp").Rows.Count() - 1
            Adapter0.Tables("Komp").Rows(i)("Nr") = "K" & Adapter0.Tables("Komp").Rows(i)("Nr").ToString
        Next


        ' Each control gets its own BindingContext, so controls bound to the same table keep their
        ' own current position and do not change each other's selection.
        Me.FunktionListBox1.BindingContext = New BindingContext()
        Me.FunktionListBox1.DataSource = Adapter0.Tables("Komp")
        Me.FunktionListBox1.DisplayMember = "KompNavn"
        Me.FunktionListBox1.ValueMember = "Nr"


        Dim NewRow As DataRow
        ' The "Ingen" row with an empty Nr goes in at index 0 as the no-choice entry. The prefix
        ' loop below starts at 1, so this row's Nr stays empty and does not become "K".
        NewRow = adapter.Tables("Komp").NewRow()
        NewRow("KompNavn") = "Ingen"

        Dim Spcsqlcmd As String
        Dim SpcKomp As DataSet
        ' The record being edited is read here only for its Fremmode_kategori, which decides which
        ' functions are offered below; Rows(0) expects the record to exist.
        Spcsqlcmd = "select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Nr = " & DataGridView1.CurrentRow().Cells("Id1").Value.ToString
        SpcKomp = connect_db.SQL_con(Spcsqlcmd, "Admin", "OversigtDGV_CellContentClick", Nothing, False, True, "", "")
        NewRow("Nr") = ""

        adapter.Tables("Komp").Rows.InsertAt(NewRow, 0)

        For i = 1 To adapter.Tables("Komp").Rows.Count() - 1
            adapter.Tables("Komp").Rows(i)("Nr") = "K" & adapter.Tables("Komp").Rows(i)("Nr").ToString
        Next

        'Funktioner som kan planlægges mod.
        If SpcKomp.Tables("Admin").Rows(0)("Fremmode_kategori").ToString <> "-3" Then
            Spcsqlcmd = "select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Fremmode_kategori = -3 and Nr <> " & DataGridView1.CurrentRow().Cells("Id1").Value.ToString & " and  Funktions_Slut >= " & DatoHelper.datotodate(Date.Now) & " order by Gruppenr"
        Else
            Spcsqlcmd = "select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Fremmode_kategori <> -3 and Nr <> " & DataGridView1.CurrentRow().Cells("Id1").Value.ToString & " and  Funktions_Slut >= " & DatoHelper.datotodate(Date.Now) & " order by Gruppenr"
        End If

        Dim SpcKomp0 As DataSet
        SpcKomp0 = connect_db.SQL_con(Spcsqlcmd, "Admin", "OversigtDGV_CellContentClick", Nothing, False, True, "", "")

        Dim NewRow0 As DataRow

        ' Each function row goes in at index 1, just after "Ingen", so the functions end up in
        ' reverse Gruppenr order ahead of the competences. Example: a result of A then B gives
        ' Ingen, B, A, K….
        For i = 0 To SpcKomp0.Tables("Admin").Rows.Count() - 1
            NewRow0 = adapter.Tables("Komp").NewRow()
            NewRow0("KompNavn") = "Styrende: " & SpcKomp0.Tables("Admin").Rows(i)("Navn").ToString
            NewRow0("Nr") = "F" & SpcKomp0.Tables("Admin").Rows(i)("Nr").ToString
            adapter.Tables("Komp").Rows.InsertAt(NewRow0, 1)
        Next

        ComboFL0.BindingContext = New BindingContext()
        With ComboFL0
            .DataSource = adapter.Tables("Komp")
            .DisplayMember = "KompNavn"
            .ValueMember = "Nr"
        End With

        ' When i is 0, only ComboFU0 is bound, because ComboFL0 is already bound above. For i from
        ' 1 to 6, both ComboFLi and ComboFUi are bound. All fourteen share adapter's table, each
        ' with its own BindingContext.
        For i = 0 To 6
            Dim CM As ComboBox
            If i > 0 Then

                If i = 1 Then CM = ComboFL1
                If i = 2 Then CM = ComboFL2
                If i = 3 Then CM = ComboFL3
                If i = 4 Then CM = ComboFL4
                If i = 5 Then CM = ComboFL5
                If i = 6 Then CM = ComboFL6

                CM.BindingContext = New BindingContext()
                CM.DataSource = adapter.Tables("Komp")
                CM.DisplayMember = "KompNavn"
                CM.ValueMember = "Nr"

            End If
            If i = 0 Then CM = ComboFU0
            If i = 1 Then CM = ComboFU1
            If i = 2 Then CM = ComboFU2
            If i = 3 Then CM = ComboFU3
            If i = 4 Then CM = ComboFU4
            If i = 5 Then CM = ComboFU5
            If i = 6 Then CM = ComboFU6

            CM.BindingContext = New BindingContext()
            CM.DataSource = adapter.Tables("Komp")
            CM.DisplayMember = "KompNavn"
            CM.ValueMember = "Nr"

        Next
    End Sub

    ''' <summary>
    ''' This handler also runs when ComboFL0 or ComboFU0 changes, so while the box is checked,
    ''' editing day 0 is copied straight to days 1–6 in both rows. An empty day-0 selection first
    ''' falls back to index 0, which is "Ingen" once the combo boxes are filled.
    ''' </summary>
    Private Sub EnsF_CheckedChanged() Handles SpcKomEnsAlleDage.CheckedChanged, ComboFL0.SelectedIndexChanged, ComboFU0.SelectedIndexChanged
        If SpcKomEnsAlleDage.Checked = True Then
            UligeEnsAlleDage.Visible = False
            LigeEnsAlleDage.Visible = False
            If Loading_Page <> True Then
                If ComboFL0.SelectedValue Is Nothing Then ComboFL0.SelectedIndex = 0
                ComboFL1.SelectedValue = ComboFL0.SelectedValue
                ComboFL2.SelectedValue = ComboFL0.SelectedValue
                ComboFL3.SelectedValue = ComboFL0.SelectedValue
                ComboFL4.SelectedValue = ComboFL0.SelectedValue
                ComboFL5.SelectedValue = ComboFL0.SelectedValue
                ComboFL6.SelectedValue = ComboFL0.SelectedValue

                If ComboFU0.SelectedValue Is Nothing Then ComboFU0.SelectedIndex = 0
                ComboFU1.SelectedValue = ComboFU0.SelectedValue
                ComboFU2.SelectedValue = ComboFU0.SelectedValue
                ComboFU3.SelectedValue = ComboFU0.SelectedValue
                ComboFU4.SelectedValue = ComboFU0.SelectedValue
                ComboFU5.SelectedValue = ComboFU0.SelectedValue
                ComboFU6.SelectedValue = ComboFU0.SelectedValue
            End If
        Else
            UligeEnsAlleDage.Visible = True
            LigeEnsAlleDage.Visible = True
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        If RadioButton1.Checked = True Then ComboBoxGrupper.Enabled = True
        If RadioButton2.Checked = True Then ComboBoxGrupper.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs on every day combo change as well as on the checkbox. While SpcKomEnsUger is checked,
    ''' each day's value from the first combo set (ComboFL, shown as even weeks) is copied to the
    ''' same day in the second set (ComboFU, on UligePanel), and that panel is hidden.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged() Handles SpcKomEnsUger.CheckedChanged, ComboFL0.SelectedIndexChanged, ComboFL1.SelectedIndexChanged, ComboFL2.SelectedIndexChanged, ComboFL3.SelectedIndexChanged, ComboFL4.SelectedIndexChanged, ComboFL5.SelectedIndexChanged, ComboFL6.SelectedIndexChanged, ComboFU0.SelectedIndexChanged, ComboFU1.SelectedIndexChanged, ComboFU2.SelectedIndexChanged, ComboFU3.SelectedIndexChanged, ComboFU4.SelectedIndexChanged, ComboFU5.SelectedIndexChanged, ComboFU6.SelectedIndexChanged
        If SpcKomEnsUger.Checked = True Then
            Label76.Text = "" 'lige og ulige uger.
            UligePanel.Visible = False

            If Loading_Page <> True Then
                ComboFU0.SelectedValue = ComboFL0.SelectedValue
                ComboFU1.SelectedValue = ComboFL1.SelectedValue
                ComboFU2.SelectedValue = ComboFL2.SelectedValue
                ComboFU3.SelectedValue = ComboFL3.SelectedValue
                ComboFU4.SelectedValue = ComboFL4.SelectedValue
                ComboFU5.SelectedValue = ComboFL5.SelectedValue
                ComboFU6.SelectedValue = ComboFL6.SelectedValue

            End If

        Else
            UligePanel.Visible = True
            Label76.Text = "Lige uger"
        End If
    End Sub

    ''' <summary>
    ''' A right click only ever shows EjFjernPanel; nothing here hides it again.
    ''' </summary>
    Private Sub Label93_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Label93.MouseClick
        If e.Button = MouseButtons.Right Then
            If EjFjernPanel.Visible = False Then EjFjernPanel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the master checkbox to the seven day checkboxes Ej0–Ej6, except while the page is
    ''' loading.
    ''' </summary>
    Private Sub Ejfjern_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Ejfjern.CheckedChanged
        If Loading_Page <> True Then
            Ej0.Checked = Ejfjern.Checked
            Ej1.Checked = Ejfjern.Checked
            Ej2.Checked = Ejfjern.Checked
            Ej3.Checked = Ejfjern.Checked
            Ej4.Checked = Ejfjern.Checked
            Ej5.Checked = Ejfjern.Checked
            Ej6.Checked = Ejfjern.Checked

        End If
    End Sub

    Private Sub FunktionWIZ_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
    End Sub


    Private Sub GB3_Enter(sender As System.Object, e As System.EventArgs) Handles GB3.Enter

    End Sub

    Private Sub GB4_Enter(sender As System.Object, e As System.EventArgs) Handles GB4.Enter

    End Sub

    Private Sub DifAntal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles DifAntal.CheckedChanged
        ' Turning this on shows the max boxes, moves both groups right to 148, and starts each max
        ' value equal to its day value, so no max begins below its minimum. Turning it off hides
        ' the boxes and moves the groups back to 86, and the max values stay as they were.
        If DifAntal.Checked = True Then
            DifantalBox1.Visible = True
            DifantalBox2.Visible = True

            Avanceret_moedetider_GB1.Left = 148
            Avanceret_moedetider_GB2.Left = 148

            dag1Max.Value = dag1.Value
            dag2Max.Value = dag2.Value
            dag3Max.Value = dag3.Value
            dag4Max.Value = dag4.Value
            dag5Max.Value = dag5.Value
            dag6Max.Value = dag6.Value
            dag7Max.Value = dag7.Value

            Uge2Dag1max.Value = Uge2Dag1.Value
            Uge2Dag2max.Value = Uge2Dag2.Value
            Uge2Dag3Max.Value = Uge2Dag3.Value
            Uge2Dag4Max.Value = Uge2Dag4.Value
            Uge2Dag5Max.Value = Uge2Dag5.Value
            Uge2Dag6Max.Value = Uge2Dag6.Value
            Uge2Dag7Max.Value = Uge2Dag7.Value
        Else
            DifantalBox1.Visible = False
            DifantalBox2.Visible = False

            Avanceret_moedetider_GB1.Left = 86
            Avanceret_moedetider_GB2.Left = 86
        End If
    End Sub

    Private Sub CheckedboxSammentael_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckedboxSammentael.CheckedChanged
        If CheckedboxSammentael.Checked = True Then
            Bemanding1box.Left = 21
            ' Bemanding2box always sits 5 pixels to the right of Bemanding1box. Example: a checked
            ' box with Bemanding1box 200 wide puts Bemanding2box at 21 + 200 + 5 = 226.
            Bemanding2box.Left = Bemanding1box.Left + Bemanding1box.Width + 5
            CheckedListCount.Visible = True
        Else
            Bemanding1box.Left = 100
            Bemanding2box.Left = Bemanding1box.Left + Bemanding1box.Width + 5
            CheckedListCount.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Both sorters share this handler, and only Sorter1's state is read: checked shows Printdgv1,
    ''' and anything else shows Printdgv2.
    ''' </summary>
    Private Sub Sorter1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Sorter1.CheckedChanged, Sorter2.CheckedChanged
        If Sorter1.Checked = True Then

            Printdgv1.BringToFront()
            Printdgv1.Visible = True
            Printdgv2.Visible = False

        Else

            Printdgv2.BringToFront()
            Printdgv2.Visible = True
            Printdgv1.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Handling both CheckedChanged and VisibleChanged means the comment field shows only while the
    ''' checkbox is both visible and checked. Changes made while Loading_Page is True are skipped,
    ''' so the field stays as it was until the next change.
    ''' </summary>
    Private Sub Kan_rettes_af_alle_checkbox_VisibleChanged(sender As Object, e As EventArgs) Handles Kan_rettes_af_alle_checkbox.CheckedChanged, Kan_rettes_af_alle_checkbox.VisibleChanged
        If Loading_Page <> True Then
            If Kan_rettes_af_alle_checkbox.Visible = True AndAlso Kan_rettes_af_alle_checkbox.Checked = True Then
                ShowCommentFieldNews.Visible = True
            Else
                ShowCommentFieldNews.Visible = False
            End If
        End If
    End Sub

End Class

''' <summary>
''' Repeats Click for as long as the mouse button is held: MouseDown starts the timer, each tick
''' calls OnClick, and MouseUp stops it. Interval, in milliseconds, is read from and written
''' straight to the timer.
''' </summary>
Public Class RepeatButton
    Inherits Button

    Public Timer As Timer

    Public Sub New()
        Timer = New Timer
        AddHandler Timer.Tick, AddressOf OnTimer
        ' The timer starts disabled, so no repeated clicks happen until the button is pressed.
        Timer.Enabled = False
    End Sub

    Public Property Interval As Integer
        Get
            Return Timer.Interval
        End Get
        Set(ByVal value As Integer)
            Timer.Interval = value
        End Set
    End Property

    Private Sub OnTimer(sender As System.Object, e As System.EventArgs)
        ' OnClick raises the Click event, so handlers attached to Click run once per tick, in
        ' addition to the normal click the button raises on release.
        OnClick(EventArgs.Empty)
    End Sub

    Private Sub RepeatButton_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Timer.Enabled = True
    End Sub

    Private Sub RepeatButton_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Timer.Enabled = False
    End Sub

End Class
