' Builds a day-by-person wish-plan grid for one plan and period. Plan_Wish_Planner_Load picks a
' period from WishPlanAdmin and makes one column per day, tagged with its integer date. It fills
' the staff rows through Udfyld_Users, then stores each day's WishPlan codes in the cell Tags and
' in CellValue. Udfyld_Users can reorder staff, fills RowValue and NormSats, hides rows with no
' active day and builds the filter combos from a ",[id],[id]," string. TimerUpdates_Tick flags
' changed days in UpdatedDiff, and UpdateOneOrMoreDays rereads only those days.
Imports NORNETIX.ParameterCollection

Imports System.ComponentModel
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports CalenderView

Imports System.IO.Compression
Imports System.Net.Mail
Imports System.Web.UI
Imports System.Web.HttpServerUtility
Imports System.ServiceModel.Channels
Imports Renci.SshNet
Imports EasyByte
Imports System.Collections
Imports Calendar.DayView


Partial Public Class Plan_Wish_Planner
    Inherits System.Windows.Forms.Form

    Public WithEvents DataGridView3 As NORNETIX.ClassFastDataGridView
    Public WithEvents SorterCheckbox As System.Windows.Forms.CheckBox
    Public WithEvents MinRows As System.Windows.Forms.CheckBox
    Public WithEvents FolgCheckbox As System.Windows.Forms.CheckBox
    Public WithEvents VisEnDag As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Its rows are addressed with DataGridView1's row indexes in Udfyld_Users, so the two grids
    ''' are expected to list the same people in the same order.
    ''' </summary>
    Public WithEvents dgvSaldiBig As NORNETIX.ClassFastDataGridView
    Public WithEvents DataGridView1 As NORNETIX.ClassFastDataGridView
    Public WithEvents VisOprindeligOnske As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Rebuilds DataGridView1's rows for everyone on the plan. It must run after the day columns
    ''' exist, because TimelonnedeSingleday is sized from ColumnCount and every norm lookup takes
    ''' its date from a column's HeaderCell.Tag.
    ''' </summary>
    Sub Udfyld_Users()
        DataGridView1.Rows.Clear()
        Dim ds As DataSet

        ' The leading comma in the Plan_Ansat pattern makes the plan number match whole: with
        ' plannr 7, ",7|" is found but ",17|" is not.
        ds = connect_db.SQL_con("SELECT FromDepNormP,Navn,Id1,id,Plan_Ansat,Kompetence,Kompetence_alle, LocalSingleRules,AfspLocal FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and ID <> '' and Plan_Ansat like '%," & plannr & "|%'   order by id", "Bruger", "Henter alle navne og Id1..plan_new . udfyld")
        Dim Plan As DataSet = connect_db.SQL_con("Select OversigtSort,ShowSaldi from [plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and id = " & plannr, "Plan", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
        ' S holds the saved overview order, split on "|". Entries containing "ÿ" carry a colour
        ' after that sign, which the row colouring further down reads.
        Dim S() As String = Plan_new_Oversigt_sort.SortString(Plan.Tables("Plan").Rows(0).Item("OversigtSort").ToString, plannr).Trim("|").Split("|")
        If Plan.Tables("Plan").Rows(0).Item("ShowSaldi").ToString = "True" Then
            CountSaldi = True
        End If
        If CountSaldi Then
            VisSaldi.Visible = True
        End If

        If SorterCheckbox.Checked OrElse SortTime.Checked Then
            ' The Id1 of every queried user that is not yet in SortByTime is appended to it, so
            ' users missing from the time order end up after it in query order. For example,
            ' SortByTime "|5|9" with users 3, 5 and 9 becomes "|5|9|3", giving S = {5, 9, 3}.
            ' SortByTime itself keeps the additions.
            If SortTime.Checked Then
                Dim r As Integer
                For r = 0 To ds.Tables("Bruger").Rows.Count - 1
                    If InStr("|" & SortByTime & "|", "|" & ds.Tables("Bruger").Rows(r).Item("Id1").ToString & "|") = 0 Then
                        SortByTime &= "|" & ds.Tables("Bruger").Rows(r).Item("Id1").ToString
                    End If
                Next
                S = SortByTime.ToString.Trim("|").Split("|")
            End If

            ' Each user found in S is copied to a new row at the end of the table and the old row
            ' is removed. After the loop the users named in S sit last, in S's order, behind those
            ' not named. With rows 1, 2, 3 and S = {3, 1}: moving 3 gives 1, 2, 3, and moving 1
            ' gives 2, 3, 1.
            For cx As Integer = 0 To S.Length - 1
                For r = 0 To ds.Tables("Bruger").Rows.Count - 1
                    If S(cx) = ds.Tables("Bruger").Rows(r).Item("Id1").ToString Then
                        Dim row As DataRow = ds.Tables("Bruger").Rows(r)
                        Dim newRow As DataRow = ds.Tables("Bruger").NewRow()
                        newRow.ItemArray = row.ItemArray
                        ds.Tables("Bruger").Rows.Remove(row)
                        ds.Tables("Bruger").Rows.InsertAt(newRow, ds.Tables("Bruger").Rows.Count)
                        Exit For
                    End If
                Next
            Next
        End If

        ' One slot per day column, cleared. A slot later collects ",id,id," for the rows whose
        ' NormSats slot 4 is 1 on that day.
        ReDim TimelonnedeSingleday(DataGridView1.ColumnCount - 1)
        Array.Clear(TimelonnedeSingleday, 0, TimelonnedeSingleday.Length)
        Dim Sti As Integer
        Dim IDs As String = ","
        For Sti = 0 To ds.Tables("Bruger").Rows.Count - 1
            ' Declared As Object, so PlanAnsatSD, TopInst and the other members below are resolved
            ' late, at run time.
            Dim AngivetBruger As Object = New SingleUser
            Call All_Users.GetSingelUserFromId1(AngivetBruger, ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString)

            Dim tempId12 As Double = ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString
            ' The Plan_Ansat column is overwritten with the value derived from the user's own
            ' data. Every later use in this loop (the period test, RowValue slot 1 and the norm
            ' lookups) reads the rewritten value.
            ds.Tables("Bruger").Rows(Sti).Item("Plan_Ansat") = GetPlanAnsatFromPlanAnsatSD_Plustid(plannr, ds.Tables("Bruger").Rows(Sti).Item("Plan_Ansat"), AngivetBruger.PlanAnsatSD.ToString, AngivetBruger.TopInst.ToString, AngivetBruger.Inst.ToString, AngivetBruger.AfsCode.ToString, AngivetBruger.plustid.ToString)
            ' Only users employed during part of the period and with an empty FromDepNormP get a
            ' grid row. Grid and table indexes therefore differ, which is why the per-row arrays
            ' are indexed by DataGridView1.Rows.Count - 1 and not by Sti.
            If Ansat_I_En_Del_Af_Perioden_Som_Fast_eller_Vikar(plannr, ds.Tables("Bruger").Rows(Sti).Item("Plan_Ansat").ToString, datotodate(Start), datotodate(Slut), AngivetBruger.PlanAnsatSD) = True AndAlso ds.Tables("Bruger").Rows(Sti).Item("FromDepNormP").ToString = "" Then

                If InStr(AngivetBruger.PlanAnsat, "|02|") > 0 Then
                    SHFSaldi.Visible = True
                End If


                DataGridView1.Rows.Add()
                Dim AddKolonne As Boolean = False
                Dim Spacing As String = ""
                ' The id in the row header gets seven leading spaces in compact mode and two
                ' otherwise.
                If MinRows.Checked = True Then
                    Spacing = "       "
                End If
                If MinRows.Checked = False Then
                    Spacing = "  "
                End If
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.WrapMode = DataGridViewTriState.False
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Value = Spacing & ds.Tables("Bruger").Rows(Sti).Item("id").ToString
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Tag = ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.ToolTipText = ds.Tables("Bruger").Rows(Sti).Item("Navn").ToString
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft

                ' The row Tag carries the user object and its Id1 together, so code holding only
                ' the row can get back to the user.
                Dim CrA As Norm.ReturnStruct = Nothing
                CrA.SingleUser = AngivetBruger
                CrA.Id1 = ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString
                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Tag = CrA

                ' RowValue slots per grid row: 0 Id1, 1 Plan_Ansat, 2 Navn, 3 Kompetence, 4
                ' Kompetence_alle, 5 background colour, 6 LocalSingleRules, 7 AfspLocal.
                RowValue(DataGridView1.Rows.Count - 1, 0) = ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString
                RowValueSingleUser(DataGridView1.Rows.Count - 1) = AngivetBruger
                RowValue(DataGridView1.Rows.Count - 1, 1) = ds.Tables("Bruger").Rows(Sti).Item("Plan_Ansat").ToString
                RowValue(DataGridView1.Rows.Count - 1, 2) = ds.Tables("Bruger").Rows(Sti).Item("Navn").ToString
                RowValue(DataGridView1.Rows.Count - 1, 3) = ds.Tables("Bruger").Rows(Sti).Item("Kompetence").ToString
                RowValue(DataGridView1.Rows.Count - 1, 4) = ds.Tables("Bruger").Rows(Sti).Item("Kompetence_alle").ToString
                RowValue(DataGridView1.Rows.Count - 1, 6) = ds.Tables("Bruger").Rows(Sti).Item("LocalSingleRules").ToString
                RowValue(DataGridView1.Rows.Count - 1, 7) = ds.Tables("Bruger").Rows(Sti).Item("AfspLocal").ToString
                Dim BG As String = "LightGray"
                Dim Lastbg As String = ""
                ' Each "ÿ" entry sets the colour for the ids that follow it, so a row takes the
                ' last colour seen before its Id1. With S = {"aÿRed", "4", "bÿBlue", "9"}, id 9
                ' gets Blue, id 4 gets Red and id 12, which is absent, keeps LightGray. An id
                ' found before any "ÿ" entry gets an empty colour.
                For Sti2 = 0 To S.Length - 1
                    If InStr(S(Sti2), "ÿ") > 0 Then
                        Lastbg = S(Sti2).Split("ÿ")(1)
                    End If

                    If S(Sti2) = ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString Then
                        BG = Lastbg
                        Exit For
                    End If
                Next
                RowValue(DataGridView1.Rows.Count - 1, 5) = BG

                For Sdi = 0 To DataGridView1.ColumnCount - 1
                    Dim Getdate As Integer = DataGridView1.Columns(Sdi).HeaderCell.Tag
                    ' The norm result is a "|"-separated string. Its fields are stored out of
                    ' order: field 0 goes to slot 0 as a decimal, fields 1–3 go to slots 1–3,
                    ' field 4 goes to slot 5 and field 6 goes to slot 4. Field 5 is not kept.
                    Dim S2() As String = FindNorm_Overenskomst(plannr, ds.Tables("Bruger").Rows(Sti).Item("Plan_Ansat").ToString, Getdate, False, IkkeHelligdage, Overenskomst, OverenskomstRegler, AngivetBruger).ToString.Split("|")
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 0) = CDec(S2(0))
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 1) = S2(1)
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 2) = S2(2)
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 5) = S2(4)
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 3) = S2(3)
                    NormSats(DataGridView1.Rows.Count - 1, Sdi, 4) = S2(6)
                    If NormSats(DataGridView1.Rows.Count - 1, Sdi, 4) = 1 Then
                        If TimelonnedeSingleday(Sdi) = "" Then
                            TimelonnedeSingleday(Sdi) = ","
                        End If
                        TimelonnedeSingleday(Sdi) &= ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & ","

                    End If
                    ' Fixed widths follow TrackBar1 unless one-day view is on, in which case the
                    ' columns fill the grid.
                    If Not VisEnDag.Checked Then
                        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                        DataGridView1.Columns(Sdi).Width = TrackBar1.Value
                    Else
                        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    End If
                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Sdi).ReadOnly = True

                    If NormSats(DataGridView1.Rows.Count - 1, Sdi, 1) = "-1" Then
                        'kun for at få feltet markeret som ej aktivt

                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(Sdi).Style.BackColor = Color.DarkGray
                    Else
                        ' A row stays visible if at least one day is not marked "-1".
                        AddKolonne = True
                    End If

                Next

                ' A row whose every day is "-1" is hidden and its Id1 is left out of IDs, so the
                ' "Alle" entries of the combos do not list that user.
                If AddKolonne = False Then
                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible = False
                Else
                    IDs &= "[" & ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & "],"
                End If
                ' Filtering starts only once a combo has items or TextBox1.Tag is set. AndAlso
                ' binds tighter than OrElse, so a match in TextBox1.Tag shows the row whatever the
                ' combos hold, even one hidden just above. Otherwise the Id1 must appear in all
                ' three selected values, for example ",[12],[40]," for user 12.
                If OverenskomstCombo.Items.Count > 0 OrElse ComboBoxGruppe.Items.Count > 0 OrElse ComboBoxMedarbejder.Items.Count > 0 OrElse TextBox1.Tag <> "" Then
                    If TextBox1.Tag = "" AndAlso DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible AndAlso InStr(OverenskomstCombo.SelectedValue.ToString, "[" & ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & "]") > 0 AndAlso DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible AndAlso InStr(ComboBoxGruppe.SelectedValue.ToString, "[" & ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & "]") > 0 AndAlso DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible AndAlso InStr(ComboBoxMedarbejder.SelectedValue.ToString, "[" & ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & "]") > 0 OrElse InStr(TextBox1.Tag, "[" & ds.Tables("Bruger").Rows(Sti).Item("Id1").ToString & "]") > 0 Then
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible = True
                        If dgvSaldiBig.Visible Then
                            ' Errors raised when dgvSaldiBig has no row at this index are ignored.
                            Try
                                dgvSaldiBig.Rows(DataGridView1.Rows.Count - 1).Visible = True
                            Catch ex As Exception

                            End Try
                        End If
                    Else
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).Visible = False
                        If dgvSaldiBig.Visible Then
                            Try
                                dgvSaldiBig.Rows(DataGridView1.Rows.Count - 1).Visible = False
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            End If
        Next
        ' Built only on the first fill. Each agreement's Beskrivelse is replaced, in memory, by
        ' "-<Id>-," followed by "[Id1]," for every grid row, hidden ones included, whose NormSats
        ' slot 3 equals that Id on any day. For example, agreement 3 used by users 12 and 40 gives
        ' "-3-,[12],[40],".
        If OverenskomstCombo.Items.Count = 0 Then

            Dim Overenskomst As DataSet = connect_db.SQL_con("SELECT * FROM Overenskomster order by id", "Overenskomst", "overenskomst")

            For detOv = 0 To Overenskomst.Tables("Overenskomst").Rows.Count - 1
                Overenskomst.Tables("Overenskomst").Rows(detOv).Item("Beskrivelse") = "-" & Overenskomst.Tables("Overenskomst").Rows(detOv).Item("Id").ToString & "-,"
                For Sti2 = 0 To DataGridView1.Rows.Count - 1
                    For Si = 0 To DataGridView1.ColumnCount - 1
                        If Overenskomst.Tables("Overenskomst").Rows(detOv).Item("Id").ToString = NormSats(Sti2, Si, 3) Then
                            If InStr(Overenskomst.Tables("Overenskomst").Rows(detOv).Item("Beskrivelse"), "[" & RowValue(Sti2, 0) & "]") = 0 Then
                                Overenskomst.Tables("Overenskomst").Rows(detOv).Item("Beskrivelse") += "[" & RowValue(Sti2, 0) & "],"
                            End If
                        End If
                    Next
                Next
            Next
            ' An extra row is appended and Name and Beskrivelse are shifted down one row, which
            ' frees row 0 for the "Alle" entry holding IDs. Only these two columns move, and they
            ' are the ones the combo binds.
            Dim nyrow As DataRow = Overenskomst.Tables("Overenskomst").NewRow
            nyrow.Item("Beskrivelse") = "0"
            nyrow.Item("Name") = "Alle"
            Overenskomst.Tables("Overenskomst").Rows.Add(nyrow)

            For i = Overenskomst.Tables("Overenskomst").Rows.Count - 1 To 1 Step -1
                Overenskomst.Tables("Overenskomst").Rows(i).Item("Beskrivelse") = Overenskomst.Tables("Overenskomst").Rows(i - 1).Item("Beskrivelse")
                Overenskomst.Tables("Overenskomst").Rows(i).Item("Name") = Overenskomst.Tables("Overenskomst").Rows(i - 1).Item("Name")
            Next

            Overenskomst.Tables("Overenskomst").Rows(0).Item("Beskrivelse") = IDs
            Overenskomst.Tables("Overenskomst").Rows(0).Item("Name") = " ---- Alle ----"
            ' Agreements that no user has on any day (no "[" in Beskrivelse) are dropped. Going
            ' backwards keeps the remaining indexes valid, and row 0 is never touched.
            For i = Overenskomst.Tables("Overenskomst").Rows.Count - 1 To 1 Step -1
                If InStr(Overenskomst.Tables("Overenskomst").Rows(i).Item("Beskrivelse"), "[") = 0 Then
                    Overenskomst.Tables("Overenskomst").Rows(i).Delete()
                End If
            Next
            ' SelectedValue becomes the ",[id],..." string that the visibility test in the staff
            ' loop searches.
            With OverenskomstCombo
                .DataSource = Overenskomst.Tables("Overenskomst")
                .DisplayMember = "Name"
                .ValueMember = "Beskrivelse"
                .SelectedIndex = 0
            End With
        End If
        If ComboBoxMedarbejder.Items.Count = 0 Then
            Dim MedarbejderTabel As New ArrayList
            MedarbejderTabel = Get_Id12ID_as_ArrayList(IDs, " ---- Alle ----", True)
            ' The first entry's value is set to IDs, so choosing "Alle" matches every user who has
            ' a visible row.
            MedarbejderTabel(0).Shortname = IDs
            With ComboBoxMedarbejder
                .DataSource = MedarbejderTabel
                .DisplayMember = "FullName"
                .ValueMember = "ShortName"
                .SelectedIndex = 0
            End With
        End If

        If ComboBoxGruppe.Items.Count = 0 Then
            Dim Gruppe As New ArrayList
            ' The group lookup receives the ids without brackets, for example ",12,40,", together
            ' with the period's start and end dates.
            Gruppe = Get_grupper_as_ArrayList(" ---- Alle ----", IDs.Replace("[", "").Replace("]", ""), False, 0, datotodate(Start), datotodate(Slut))
            Dim GruppeSelected As Integer = ComboBoxGruppe.SelectedIndex
            Gruppe(0).Shortname = IDs
            With ComboBoxGruppe
                .DataSource = Gruppe
                .DisplayMember = "FullName"
                .ValueMember = "ShortName"
                .SelectedIndex = 0
            End With
        End If
        ' The cell selected before the rebuild is restored when its row is still visible. Errors
        ' from that attempt are ignored.
        If SelectedCol > -1 AndAlso SelectedRow > -1 AndAlso DataGridView1.Rows(SelectedRow).Visible = True Then
            Try
                DataGridView1.CurrentCell = DataGridView1.Rows(SelectedRow).Cells(SelectedCol)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' This does nothing unless AllowAnotherUserSameWeek is set. Given a column, it first compares
    ''' that day's stored Updated stamp with the one held in Updated. If they are equal it exits and
    ''' returns Nothing; otherwise it flags the day. With Col = -1 it works on every already-flagged
    ''' day. It returns "Updated" only when a given column was reread.
    ''' </summary>
    Public Function UpdateOneOrMoreDays(Optional Col As Integer = -1, Optional Row As Integer = -1)

        If AllowAnotherUserSameWeek Then
            Dim RetursID1 As String = ""
            Dim a As Integer
            If Col > -1 AndAlso Not UpdatedDiff(Col) Then
                Dim sql As String = "SELECT Top 1 Updated FROM WishPlan WHERE Dato = " & DataGridView1.Columns(Col).HeaderCell.Tag & "  and Lnogle = '" & Lokalnogle & "' and Aplan = " & plannr & " order by Dato"
                Dim ds As New DataSet
                ds = connect_db.SQL_con(sql, "Admin", System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod().Name)
                Dim StoredUpdated As String = ""
                If ds.Tables("Admin").Rows.Count > 0 Then StoredUpdated = ds.Tables("Admin").Rows(0).Item("Updated").ToString
                ' A day with no WishPlan row yields an empty stamp, so if the held stamp is also
                ' empty the function exits.
                If Not Updated(Col).ToString = StoredUpdated Then
                    UpdatedDiff(Col) = True
                Else
                    Exit Function
                End If
            End If
            ' colstring lists the flagged columns as "0-3-", limited to Col when one is given.
            Dim colstring As String = ""
            For a = 0 To DataGridView1.ColumnCount - 1
                If Col = -1 OrElse Col = a Then
                    If UpdatedDiff(a) Then
                        colstring &= a & "-"
                    End If
                End If
            Next
            If colstring <> "" Then
                ' HenterkoderUpdateSingleDays clears UpdatedDiff for the days it reads, and it
                ' returns the Id1s whose codes changed, each followed by "-".
                RetursID1 = HenterkoderUpdateSingleDays(colstring)
                UdfyldKoder(-1, colstring)

                Plan_Wish_Planner_Overview.UdfyldDGV(colstring)
                ' Runs right after the reread against the stamps just stored, so only days changed
                ' since then are flagged again.
                TimerUpdates_Tick() 'tjek om der er nye vagter

            End If
            ' "12-40-" becomes "12-40" after the trim and then ",12,40,". Norm hours are recounted
            ' for those users from the first column's date when all days were updated, or from the
            ' given column's date otherwise.
            If RetursID1.Trim("-") <> "" Then
                If Col = -1 Then
                    Normtimer(("," & RetursID1.Trim("-") & ",").Replace("-", ","), DataGridView1.Columns(0).HeaderCell.Tag)

                Else
                    Normtimer(("," & RetursID1.Trim("-") & ",").Replace("-", ","), DataGridView1.Columns(Col).HeaderCell.Tag)

                End If
            End If
            For a = 0 To DataGridView1.ColumnCount - 1
                ' Wrapping both sides in "-" makes column numbers match whole: "-11-" contains
                ' "-11-" but not "-1-".
                If InStr("-" & colstring & "-", "-" & a & "-") > 0 Then
                    Plan_Count_People.CountPeople("Onskeplan", a, -1, False)
                End If
            Next
            If Col > -1 AndAlso colstring <> "" Then Return "Updated"
        End If
    End Function

    Private Sub TrackBar1_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        JusterColumn()

    End Sub

    ''' <summary>
    ''' Headers are rewritten only when the width crosses 61. At 61 or less they switch to compact
    ''' text (the weekday's first letter and the week number); above 61 they switch back to full
    ''' text. ViewSmallColumn records the current mode, and Oprindelig records which switch happened
    ''' in this call. DataGridView3 must have at least as many columns as DataGridView1.
    ''' </summary>
    Public Sub JusterColumn(Optional From As String = "")
        Dim Oprindelig As String = ""
        If ViewSmallColumn = False AndAlso TrackBar1.Value <= 61 Then
            ViewSmallColumn = True
            Oprindelig = "small"
            UdfyldKoder(-2)

        End If
        If ViewSmallColumn Then
            If TrackBar1.Value > 61 Then
                ViewSmallColumn = False
                Oprindelig = "large"

            End If
        End If
        For Si = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(Si).Width = TrackBar1.Value
            DataGridView3.Columns(Si).Width = TrackBar1.Value
            If Oprindelig = "small" Then
                DataGridView1.Columns(Si).HeaderCell.Value = Dagiugen(Start.AddDays(Si).DayOfWeek, False).ToString.Substring(0, 1) & vbCrLf & Date2Weeknumber(Start.AddDays(Si))
            End If
            If Oprindelig = "large" Then
                DataGridView1.Columns(Si).HeaderCell.Value = Dagiugen(Start.AddDays(Si).DayOfWeek, False) & " Uge:" & Date2Weeknumber(Start.AddDays(Si)) & vbCrLf & Start.AddDays(Si).Day.ToString & "/" & Start.AddDays(Si).Month.ToString
            End If
        Next

        ' The full headers have just been rewritten, so holiday names are added in front again,
        ' and the codes are refilled when codes or short names are shown. Compact headers get no
        ' holiday prefix.
        If Oprindelig = "large" Then
            Call FindHelligdage()
            DataGridView1.Refresh()
            If CheckKoder.Checked = True OrElse ShortnameCheckbox.Checked Then
                UdfyldKoder()
            End If
        End If

        ' Heights are applied in order: auto-size first, then 20 is raised to 33 for short names,
        ' then a minimum of 53 when original wishes are shown. MinRows comes last and forces 15,
        ' so it wins.
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.AutoResizeRow(i)
            If ShortnameCheckbox.Checked = True AndAlso DataGridView1.Rows(i).Height = 20 Then
                DataGridView1.Rows(i).Height = 33
            End If
            If VisOprindeligOnske.Checked Then
                If DataGridView1.Rows(i).Height < 53 Then DataGridView1.Rows(i).Height = 53
            End If
            If MinRows.Checked Then DataGridView1.Rows(i).Height = 15

        Next
        ' Only a call without From is mirrored onto the overview form. Load passes "FromOverview",
        ' so loading does not push this form's width onto the overview.
        If From = "" AndAlso FolgCheckbox.Checked Then
            Plan_Wish_Planner_Overview.TrackBar1.Value = TrackBar1.Value
            Plan_Wish_Planner_Overview.JusterColumn("FromPlanner")
        End If
    End Sub

    ''' <summary>
    ''' DataGridView3 sits 10 pixels above the bottom edge, and DataGridView1 fills the space from
    ''' its top to 4 pixels above DataGridView3. Both grids share the same width, with equal left
    ''' and right margins.
    ''' </summary>
    Public Sub Plan_Wish_Planner_Resize() Handles Me.Resize
        DataGridView1.Width = ClientSize.Width - 2 * DataGridView1.Left
        DataGridView3.Width = DataGridView1.Width
        DataGridView3.Top = ClientSize.Height - DataGridView3.Height - 10
        DataGridView1.Height = DataGridView3.Top - DataGridView1.Top - 4
    End Sub

    ''' <summary>
    ''' Reads the days of the columns in colstring ("0-3-") again from WishPlan: each person's codes
    ''' into the cell Tag, the day's text, lock and stamp. Returns the Id1s whose codes changed,
    ''' each followed by "-".
    ''' </summary>
    Private Function HenterkoderUpdateSingleDays(colstring As String) As String
        Dim Aendret As String = ""
        For Each Kol As String In colstring.Split("-"c)
            ' Skips the empty piece after the trailing "-", and anything else that is not a
            ' number.
            If Not IsNumeric(Kol) Then Continue For
            Dim col As Integer = CInt(Kol)
            Dim ds As DataSet = SQL_conV2("SELECT TOP 1 * FROM WishPlan where Dato = @Dato and Lnogle = @Lnogle and Aplan = @Aplan", "Plan", "Plan_Wish_Planner HenterkoderUpdateSingleDays",
                {New SqlClient.SqlParameter("@Dato", CInt(DataGridView1.Columns(col).HeaderCell.Tag)), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr)})
            ' A day with no WishPlan row keeps its cells, its stamp and its flag, so it is offered
            ' again on the next update.
            If ds.Tables("Plan").Rows.Count = 0 Then Continue For
            Dim d As DataRow = ds.Tables("Plan").Rows(0)
            Updated(col) = d("Updated").ToString
            UpdatedDiff(col) = False
            TheDaysText(col) = d("Text").ToString
            Lock(col) = d("Lock").ToString
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                Dim Ny As String = GetKode2(d("Koder").ToString, RowValue(r, 0), datetodato(d("Dato"), "").DayOfWeek, FunktionValue, CInt(d("Dato")), RowValue(r, 1), plannr)
                ' An empty code is stored as Nothing. The comparison treats Nothing and "" alike,
                ' so only real changes are reported. A user changed on two days appears twice, for
                ' example "12-12-".
                If Ny = "" Then Ny = Nothing
                If If(DataGridView1.Rows(r).Cells(col).Tag, "").ToString <> If(Ny, "") Then Aendret &= RowValue(r, 0) & "-"
                DataGridView1.Rows(r).Cells(col).Tag = Ny
                CellValue(r, col, 0) = Ny
            Next
        Next
        Return Aendret
    End Function

    ''' <summary>
    ''' Marks the days that another user changed since they were read (their Updated stamp in
    ''' WishPlan differs), so UpdateOneOrMoreDays reads them again.
    ''' </summary>
    Private Sub TimerUpdates_Tick() Handles TimerUpdates.Tick
        ' One query covers the whole shown date range. Stamps are compared as strings, and days
        ' with no WishPlan row are never flagged.
        If DataGridView1.Columns.Count = 0 Then Exit Sub
        Dim ds As DataSet = SQL_conV2("SELECT Dato, Updated FROM WishPlan where Dato >= @Fra and Dato <= @Til and Lnogle = @Lnogle and Aplan = @Aplan", "Plan", "Plan_Wish_Planner TimerUpdates_Tick",
            {New SqlClient.SqlParameter("@Fra", CInt(DataGridView1.Columns(0).HeaderCell.Tag)), New SqlClient.SqlParameter("@Til", CInt(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag)),
             New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr)})
        For Each d As DataRow In ds.Tables("Plan").Rows
            For col As Integer = 0 To DataGridView1.Columns.Count - 1
                If d("Dato").ToString = DataGridView1.Columns(col).HeaderCell.Tag.ToString AndAlso d("Updated").ToString <> Updated(col) Then UpdatedDiff(col) = True
            Next
        Next
    End Sub

    ''' <summary>
    ''' Looks up each day's holiday (ParameterMttKoder_Helligdage) into Helligdage and puts its
    ''' name in front of the column header: gold when field 2 is set, light green otherwise.
    ''' </summary>
    Private Sub FindHelligdage()
        ' All 11 holiday slots of a day are reset first, so a day that is no longer a holiday
        ' loses its old data. The first matching holiday row wins.
        For i As Integer = 0 To DataGridView1.Columns.Count - 1
            Dim Dato As Integer = datotodate(Start.AddDays(i))
            For f As Integer = 0 To 10
                Helligdage(i, f) = ""
            Next
            For rowHel As Integer = 0 To ParameterMttKoder_Helligdage.Helligdagemax
                ' Field 1 is a comma list of integer dates. Wrapping both sides in commas means a
                ' date matches only a whole entry, so 45 does not match "145".
                If ParameterMttKoder_Helligdage.Helligdage(rowHel, 0) <> "" AndAlso InStr("," & ParameterMttKoder_Helligdage.Helligdage(rowHel, 1) & ",", "," & Dato & ",") > 0 Then
                    Helligdage(i, 0) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 0) & vbCrLf
                    For f As Integer = 1 To 10
                        Helligdage(i, f) = ParameterMttKoder_Helligdage.Helligdage(rowHel, f)
                    Next
                    Exit For
                End If
            Next
            If Helligdage(i, 0) <> "" Then
                DataGridView1.Columns(i).HeaderCell.Value = Helligdage(i, 0) & DataGridView1.Columns(i).HeaderCell.Value
                DataGridView1.Columns(i).HeaderCell.ToolTipText = DataGridView1.Columns(i).HeaderCell.Value
                DataGridView1.Columns(i).HeaderCell.Style.BackColor = If(Helligdage(i, 2) <> "", Color.Gold, Color.LightGreen)
            End If
            ' The column Tag gets field 2 of the holiday, or "" on ordinary days.
            DataGridView1.Columns(i).Tag = Helligdage(i, 2)
        Next
    End Sub

    ''' <summary>
    ''' Orders a day's function entries ("id|from|to|code", joined by "þ") by their first start
    ''' time; entries without a time keep their order in front.
    ''' </summary>
    Public Shared Function SorterCodes(Codes As String) As String
        ' Val reads only the leading number of the start field: "08:30" gives 8, and a missing
        ' field gives 0. OrderBy is stable, so ties keep their input order. For example,
        ' "1|14|16|Xþ2|08|12|Y" becomes "2|08|12|Yþ1|14|16|X". Empty entries are dropped.
        Return String.Join(Chr(254), Codes.Split(Chr(254)).Where(Function(k) k <> "").OrderBy(Function(k) Val((k & "||").Split("|"c)(1))))
    End Function

    ' The period chosen in PeriodeDGV; before a choice the current period is loaded.
    Private ValgtPeriode As Date = Date.MinValue

    ''' <summary>Loads the period of the selected row of PeriodeDGV.</summary>
    Public Sub PeriodeDGV_CellContentClick() Handles PeriodeDGV.CellContentClick
        If PeriodeDGV.SelectedCells.Count = 0 Then Exit Sub
        ' The Start cell holds the text written at load with ToShortDateString, and CDate parses
        ' it back in the same culture before the form is fully reloaded.
        ValgtPeriode = CDate(PeriodeDGV.Rows(PeriodeDGV.SelectedCells(0).RowIndex).Cells("Start").Value)
        Plan_Wish_Planner_Load()
    End Sub

    ''' <summary>
    ''' Reads the plan's wish periods (WishPlanAdmin) into PeriodeDGV and loads the one chosen there, else the current one,
    ''' or the last: one column per day, the functions of the period, the days' codes, locks and
    ''' texts (WishPlan) and the staff, then the overview.
    ''' </summary>
    Public Sub Plan_Wish_Planner_Load() Handles Me.Load
        ' Loading stays True throughout the reload and is reset both on the early exit and at the
        ' end.
        Loading = True
        KeyPreview = True
        Plan_funk.LoadGrounddataPlan(Me)
        ' A function rather than an array, so every query gets new parameter objects; a
        ' SqlParameter cannot belong to two parameter collections.
        Dim P As Func(Of SqlClient.SqlParameter()) = Function() {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr)}
        Dim dsP As DataSet = SQL_conV2("SELECT PeriodeStart, PeriodeSlut FROM WishPlanAdmin where Lnogle = @Lnogle and Aplan = @Aplan order by PeriodeStart", "Periode", "Plan_Wish_Planner_Load", P())
        PeriodeDGV.Rows.Clear()
        If PeriodeDGV.Columns.Count = 0 Then
            PeriodeDGV.Columns.Add("Start", "Start")
            PeriodeDGV.Columns.Add("Slut", "Slut")
        End If
        Dim Valgt As Integer = -1
        For Each r As DataRow In dsP.Tables("Periode").Rows
            Dim Fra As Date = datetodato(r("PeriodeStart"), ""), Til As Date = datetodato(r("PeriodeSlut"), "")
            PeriodeDGV.Rows.Add(Fra.ToShortDateString, Til.ToShortDateString)
            ' Without an earlier choice, the first period ending today or later is taken;
            ' otherwise the one starting on ValgtPeriode. For example, with periods A (already
            ' ended), B (ends next week) and C, B is chosen.
            If Valgt = -1 AndAlso If(ValgtPeriode = Date.MinValue, Til >= Today, Fra = ValgtPeriode) Then Valgt = PeriodeDGV.Rows.Count - 1
        Next
        ' Falls back to the last period. With no periods at all, the form stays unloaded.
        If Valgt = -1 Then Valgt = PeriodeDGV.Rows.Count - 1
        If Valgt = -1 Then
            Loading = False
            Exit Sub
        End If
        Start = CDate(PeriodeDGV.Rows(Valgt).Cells("Start").Value)
        Slut = CDate(PeriodeDGV.Rows(Valgt).Cells("Slut").Value)
        ' Columns run from 0 to AntalDage inclusive, so a Start and Slut seven days apart give
        ' eight columns.
        AntalDage = (Slut - Start).Days
        Periode.Text = Start.ToShortDateString & " - " & Slut.ToShortDateString
        ValgPeriodePanel.Visible = False
        RedigerToolStripMenuItem.Enabled = True
        OverføreToolStripMenuItem.Enabled = True
        RulleplanerToolStripMenuItem.Enabled = True
        FunktionValue = GetFunktionInVariable(plannr, datotodate(Start), datotodate(Slut))
        AntalFunktioner = FunktionValue.GetLength(0)

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        DataGridView3.Columns.Clear()
        For i As Integer = 0 To AntalDage
            DataGridView1.Columns.Add("D" & i, Dagiugen(Start.AddDays(i).DayOfWeek, False) & " Uge:" & Date2Weeknumber(Start.AddDays(i)) & vbCrLf & Start.AddDays(i).Day & "/" & Start.AddDays(i).Month)
            ' This integer date is the key for every WishPlan query and for each norm lookup in
            ' Udfyld_Users.
            DataGridView1.Columns(i).HeaderCell.Tag = CInt(datotodate(Start.AddDays(i)))
            DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView3.Columns.Add("D" & i, "")
        Next
        Dim dsW As DataSet = SQL_conV2("SELECT * FROM WishPlan where Lnogle = @Lnogle and Aplan = @Aplan and Dato >= @Fra and Dato <= @Til order by Dato", "Plan", "Plan_Wish_Planner_Load",
            P().Concat({New SqlClient.SqlParameter("@Fra", CInt(datotodate(Start))), New SqlClient.SqlParameter("@Til", CInt(datotodate(Slut)))}).ToArray)
        ' Runs after the columns exist and before the codes are placed, because the code loop
        ' walks the grid rows and reads RowValue.
        Udfyld_Users()
        For Each d As DataRow In dsW.Tables("Plan").Rows
            ' The column is found from the date difference. Rows outside the period are skipped.
            Dim col As Integer = (datetodato(d("Dato"), "") - Start).Days
            If col < 0 OrElse col > AntalDage Then Continue For
            Lock(col) = d("Lock").ToString
            Updated(col) = d("Updated").ToString
            UpdatedDiff(col) = False
            TheDaysText(col) = d("Text").ToString
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                Dim Kode As String = GetKode2(d("Koder").ToString, RowValue(r, 0), datetodato(d("Dato"), "").DayOfWeek, FunktionValue, CInt(d("Dato")), RowValue(r, 1), plannr)
                ' Empty codes are stored as Nothing, the same convention
                ' HenterkoderUpdateSingleDays uses, so its change check compares like with like.
                DataGridView1.Rows(r).Cells(col).Tag = If(Kode = "", Nothing, Kode)
                CellValue(r, col, 0) = DataGridView1.Rows(r).Cells(col).Tag
            Next
        Next
        DataGridView3.Rows.Clear()
        For f As Integer = 0 To AntalFunktioner - 1
            ' DataGridView3 gets a row only for functions whose field 22 is "True". The row header
            ' shows field 3, and the row Tag keeps field 0.
            If FunktionValue(f, 22) = "True" Then
                DataGridView3.Rows.Add()
                DataGridView3.Rows(DataGridView3.Rows.Count - 1).HeaderCell.Value = FunktionValue(f, 3)
                DataGridView3.Rows(DataGridView3.Rows.Count - 1).Tag = FunktionValue(f, 0)
            End If
        Next
        UdfyldKoder()
        JusterColumn("FromOverview")
        Loading = False
        ' The overview is reloaded when it is already open and shown otherwise.
        If Plan_Wish_Planner_Overview.Visible Then Plan_Wish_Planner_Overview.Plan_Wish_Planner_Overview_Load() Else Plan_Wish_Planner_Overview.Show()
    End Sub
End Class
