' Lets an administrator maintain the wish functions of a plan. udfyldDatagridview1 lists them, and
' DataGridView1_CellContentClick loads one into the editor and locks the list. gem_Click writes
' the editor back, and Cancel_Click returns to the list; Gem2.Tag tells Gem3 whether closing also
' saves. AdminId1 holds the function being edited and is the key gem_Click saves to.
' Check_Insert_Function pulls a NorneTix function's (Ugeplanadmin) times, staffing, colour and
' name into the same controls, and the shared UpdateWishFunctions pushes a NorneTix function's
' staffing and colour into the wish rows linked by Nr. Weekly staffing travels as a dash-framed
' string of seven counts, read into dag1–dag7 and Uge2Dag1–Uge2Dag7.
Imports System.ComponentModel

Partial Public Class WishAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends " *" when codes is longer than eight characters and has "|T" at zero-based positions
    ''' 4 and 5. For "0800|T1600" (ten characters, "|T" at 4–5) the label gains a star. Each
    ''' qualifying call appends another star, so calling it twice on the same label leaves two.
    ''' </summary>
    Private Sub Star(codes As String, ByRef Obj As Label)
        If codes.Length > 8 Then
            If codes.Substring(4, 2) = "|T" Then
                Obj.Text += " *"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a NorneTix function's intervals, times, staffing, colour and name into the editor.
    ''' Nothing happens unless Nr is numeric and exactly one Ugeplanadmin row matches the plan,
    ''' Lnogle and Nr.
    ''' </summary>
    Private Sub Check_Insert_Function(Nr As String)
        ' A non-numeric Nr exits before any query, because Nr is appended to the SQL text
        ' unquoted.
        If IsNumeric(Nr) Then
            Dim ds As New DataSet
            ' Lokalnogle has its single quotes doubled so it stays inside the SQL string literal;
            ' the plan number and Nr are appended as plain numbers.
            ds = SQL_con("select top 1 * from Ugeplanadmin where Aplan = " & Plan_Wish_Planner.plannr &
                " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Nr = " & Nr, "UgeplanAdmin", "Check_Insert_Function", Nothing, False, True, "", "")

            ' TOP 1 caps the result, so this test only separates one row from none.
            If ds.Tables("UgeplanAdmin").Rows.Count = 1 Then

                Dim Tekst1 = ""
                Dim Tekst2 = ""
                Dim Tekst3 = ""
                Dim Tekst4 = ""

                ' The bracketed numbers are added only when both interval columns are filled. Each
                ' interval is split at "|" and its first two parts are divided by 100, so
                ' "150|200" gives "(1.5) " before the start time and " (2) " after it.
                If ds.Tables("UgeplanAdmin").Rows(0)("Start_interval").ToString <> "" Then
                    If ds.Tables("UgeplanAdmin").Rows(0)("Slut_interval").ToString <> "" Then
                        Dim navnStart() As String = ds.Tables("UgeplanAdmin").Rows(0)("Start_interval").ToString.Split("|")
                        Tekst1 = "(" & CInt(navnStart(0)) / 100 & ") "
                        Tekst2 = " (" & CInt(navnStart(1)) / 100 & ") "
                        Dim navn1() As String = ds.Tables("UgeplanAdmin").Rows(0)("Slut_interval").ToString.Split("|")
                        Tekst3 = "(" & CInt(navn1(0)) / 100 & ") "
                        Tekst4 = " (" & CInt(navn1(1)) / 100 & ") "
                    End If
                End If

                GroupBox3.Text = ds.Tables("UgeplanAdmin").Rows(0)("Navn").ToString & " fra NorneTix"

                ' With empty intervals the four texts stay empty and only Start, " - " and Slut
                ' remain.
                KoderFraNornetix.Text = Tekst1 & ds.Tables("UgeplanAdmin").Rows(0)("Start").ToString & Tekst2 & " - " & Tekst3 & ds.Tables("UgeplanAdmin").Rows(0)("Slut").ToString & Tekst4
                GroupBox3.Visible = True

                ' Staffing and colour are only considered while the editor tab is visible; the
                ' name copying further down does not depend on this.
                If Tabpage.Visible = True Then

                    ' Both staffing strings are stored framed by dashes, such as
                    ' "-2-2-2-2-2-0-0-". Trimming the outer dashes before splitting yields seven
                    ' entries; fewer than seven would make the indexing below throw.
                    Dim AntalAdmin() As String = ds.Tables("UgeplanAdmin").Rows(0)("Bemanding1").ToString.Trim("-").Split("-")
                    Dim Uge2AntalAdmin() As String = ds.Tables("UgeplanAdmin").Rows(0)("Bemanding2").ToString.Trim("-").Split("-")
                    ' A single day that differs from its spinner jumps to opdater. Only when all
                    ' fourteen match does the code jump past it to efteropdater, leaving the
                    ' spinners and week mode untouched.
                    If AntalAdmin(0) <> dag1.Value Then GoTo opdater
                    If AntalAdmin(1) <> dag2.Value Then GoTo opdater
                    If AntalAdmin(2) <> dag3.Value Then GoTo opdater
                    If AntalAdmin(3) <> dag4.Value Then GoTo opdater
                    If AntalAdmin(4) <> dag5.Value Then GoTo opdater
                    If AntalAdmin(5) <> dag6.Value Then GoTo opdater
                    If AntalAdmin(6) <> dag7.Value Then GoTo opdater
                    If Uge2AntalAdmin(0) <> Uge2Dag1.Value Then GoTo opdater
                    If Uge2AntalAdmin(1) <> Uge2Dag2.Value Then GoTo opdater
                    If Uge2AntalAdmin(2) <> Uge2Dag3.Value Then GoTo opdater
                    If Uge2AntalAdmin(3) <> Uge2Dag4.Value Then GoTo opdater
                    If Uge2AntalAdmin(4) <> Uge2Dag5.Value Then GoTo opdater
                    If Uge2AntalAdmin(5) <> Uge2Dag6.Value Then GoTo opdater
                    If Uge2AntalAdmin(6) <> Uge2Dag7.Value Then GoTo opdater
                    GoTo efteropdater
opdater:
                    ' Even when the staffing differs, nothing is copied unless CheckBoxAntal is
                    ' ticked. Two weeks are chosen when the stored strings differ:
                    ' "-1-1-1-1-1-0-0-" against "-2-2-2-2-2-0-0-" selects ToUger, while equal
                    ' strings select EnUge.
                    If CheckBoxAntal.Checked = True Then
                        If ds.Tables("UgeplanAdmin").Rows(0)("Bemanding1").ToString <> ds.Tables("UgeplanAdmin").Rows(0)("Bemanding2").ToString Then
                            ToUger.Checked = True
                        Else
                            EnUge.Checked = True
                        End If

                        ' Each string entry is converted implicitly to the spinner's Decimal
                        ' Value, so entries must be numeric and within the spinner's
                        ' Minimum–Maximum.
                        dag1.Value = AntalAdmin(0)
                        dag2.Value = AntalAdmin(1)
                        dag3.Value = AntalAdmin(2)
                        dag4.Value = AntalAdmin(3)
                        dag5.Value = AntalAdmin(4)
                        dag6.Value = AntalAdmin(5)
                        dag7.Value = AntalAdmin(6)
                        Uge2Dag1.Value = Uge2AntalAdmin(0)
                        Uge2Dag2.Value = Uge2AntalAdmin(1)
                        Uge2Dag3.Value = Uge2AntalAdmin(2)
                        Uge2Dag4.Value = Uge2AntalAdmin(3)
                        Uge2Dag5.Value = Uge2AntalAdmin(4)
                        Uge2Dag6.Value = Uge2AntalAdmin(5)
                        Uge2Dag7.Value = Uge2AntalAdmin(6)

                    End If


efteropdater:
                    ' Colour is only considered with CheckBoxColor ticked, and
                    ' Farve_baggrund_funktion must hold a colour string that
                    ' ColorTranslator.FromHtml can read.
                    If CheckBoxColor.Checked = True Then
                        ' The NorneTix colour is applied only if it differs from the current one
                        ' and is none of the five grey or white shades. In every other case,
                        ' including when it already equals MF.BackColor, both labels show the lock
                        ' message with the stored colour.
                        If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> MF.BackColor Then
                            If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> Color.LightGray Then
                                If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> Color.White Then
                                    If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> Color.Gray Then
                                        If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> Color.DarkGray Then
                                            If ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString) <> Color.WhiteSmoke Then
                                                MF.BackColor = ColorTranslator.FromHtml(ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString)
                                                Farvelaast1.Visible = False
                                                Farvelaast2.Visible = False
                                            Else
                                                Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                                                Farvelaast2.Text = Farvelaast1.Text
                                                Farvelaast1.Visible = True
                                                Farvelaast2.Visible = True
                                            End If
                                        Else
                                            Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                                            Farvelaast2.Text = Farvelaast1.Text
                                            Farvelaast1.Visible = True
                                            Farvelaast2.Visible = True
                                        End If
                                    Else
                                        Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                                        Farvelaast2.Text = Farvelaast1.Text
                                        Farvelaast1.Visible = True
                                        Farvelaast2.Visible = True
                                    End If
                                Else
                                    Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                                    Farvelaast2.Text = Farvelaast1.Text
                                    Farvelaast1.Visible = True
                                    Farvelaast2.Visible = True
                                End If
                            Else
                                Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                                Farvelaast2.Text = Farvelaast1.Text
                                Farvelaast1.Visible = True
                                Farvelaast2.Visible = True
                            End If
                        Else
                            Farvelaast1.Text = "(Kan ikke opdatere farven, da NorneTix-funktionen har farven: " & ds.Tables("Ugeplanadmin").Rows(0)("Farve_baggrund_funktion").ToString & ")"
                            Farvelaast2.Text = Farvelaast1.Text
                            Farvelaast1.Visible = True
                            Farvelaast2.Visible = True
                        End If
                    End If
                End If

                ' Name copying runs whenever CheckBoxText is ticked, even if the tab is hidden. A
                ' non-blank Kl such as "10" yields the name followed by " Kl: 10".
                If CheckBoxText.Checked = True Then
                    Dim Kl = ds.Tables("Ugeplanadmin").Rows(0)("Kl").ToString.Trim
                    If Kl <> "" Then Kl = " Kl: " & Kl
                    Navn.Text = ds.Tables("Ugeplanadmin").Rows(0)("Navn").ToString & Kl
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Up1 and Down1 share this handler, and the clicked button holds focus, which decides the
    ''' direction.
    ''' </summary>
    Private Sub Printdgv_CellContentClick() Handles Up1.Click, Down1.Click
        If Up1.Focused = True Then
            ' The current row's value in column 2 is swapped with the row above it. Rows ordered
            ' 1,2,3 with the third current become 1,3,2, and the top row cannot move up.
            If Printdgv.CurrentCellAddress.Y > 0 Then
                Dim row1 = CInt(Printdgv.Rows(Printdgv.CurrentCellAddress.Y).Cells(2).Value)
                Dim row2 = CInt(Printdgv.Rows(Printdgv.CurrentCellAddress.Y - 1).Cells(2).Value)
                Printdgv.Rows(Printdgv.CurrentCellAddress.Y).Cells(2).Value = row2
                Printdgv.Rows(Printdgv.CurrentCellAddress.Y - 1).Cells(2).Value = row1
                ' Sorting ascending on column 2 turns the swapped order numbers into the new row
                ' positions.
                Printdgv.Sort(Printdgv.Columns(2), ListSortDirection.Ascending)
                Try
                    ' Scrolls so that up to five rows stay visible above the current row. Scroll
                    ' failures are ignored, since only the view is affected.
                    If Printdgv.CurrentRow.Index - 5 >= 0 Then
                        Printdgv.FirstDisplayedScrollingRowIndex = Printdgv.CurrentRow.Index - 5
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
        If Down1.Focused = True Then
            ' Mirror of the Up branch, swapping with the row below; the last row cannot move
            ' further down.
            If Printdgv.CurrentCellAddress.Y < Printdgv.Rows.Count - 1 Then
                Dim row1 = CInt(Printdgv.Rows(Printdgv.CurrentCellAddress.Y).Cells(2).Value)
                Dim row2 = CInt(Printdgv.Rows(Printdgv.CurrentCellAddress.Y + 1).Cells(2).Value)
                Printdgv.Rows(Printdgv.CurrentCellAddress.Y).Cells(2).Value = row2
                Printdgv.Rows(Printdgv.CurrentCellAddress.Y + 1).Cells(2).Value = row1
                Printdgv.Sort(Printdgv.Columns(2), ListSortDirection.Ascending)
                Try
                    If Printdgv.CurrentRow.Index - 5 >= 0 Then
                        Printdgv.FirstDisplayedScrollingRowIndex = Printdgv.CurrentRow.Index - 5
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the form to browse mode: the list, the expired filter and Opretny become usable
    ''' again, the tabs and Gem1 are locked, and Gem2 becomes a close button whose "Luk" tag Gem3
    ''' checks.
    ''' </summary>
    Private Sub Cancel_Click()
        UdgaaetFunktioner.Enabled = True
        DataGridView1.Enabled = True
        Opretny.Enabled = True
        TabControl1Enable(False)
        Gem1.Enabled = False
        Gem2.Text = "Luk"
        Gem2.Tag = "Luk"

        Try
            ' The current Id1 and scroll position are taken before the reload, because
            ' udfyldDatagridview1 rebinds the grid. With no current cell, Rows(-1) throws and the
            ' catch leaves the form in browse mode without reloading.
            Dim nr = CInt(DataGridView1.Rows(DataGridView1.CurrentCellAddress.Y).Cells("Id1").Value.ToString)
            Dim fdsr = DataGridView1.FirstDisplayedScrollingRowIndex
            udfyldDatagridview1()
            TabControl1Enable(False)
            ' The row with the remembered Id1 is found and DataGridView1_CellContentClick is
            ' called. That reloads the editor from the database and sets the form back to editing
            ' state: list locked, tabs open, Gem2 saving on close.
            For q = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(q).Cells("Id1").Value.ToString = nr Then
                    DataGridView1.Rows(q).Cells("Navn").Selected = True
                    DataGridView1_CellContentClick()
                    Exit For
                End If
            Next
            ' A negative first-displayed index means nothing was displayed, so there is no scroll
            ' position to restore.
            If fdsr > -1 Then DataGridView1.FirstDisplayedScrollingRowIndex = fdsr
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The editor's tabs are open only while a wish function is being edited.
    ''' </summary>
    Private Sub TabControl1Enable(Enable As Boolean)
        Tabpage.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Lists the wish plan's functions (WishPlanOpsaetning) in their order; expired ones only when
    ''' UdgaaetFunktioner is ticked.
    ''' </summary>
    Private Sub udfyldDatagridview1()
        ' Funktions_Start and Funktions_Slut are integers in datotodate form. Converting today the
        ' same way lets the SQL keep only functions ending today or later. Id1 stays in the grid,
        ' hidden, as the key read from the current row.
        Dim ds As DataSet = SQL_con("SELECT Id1, WishNavn AS Navn, Funktions_Start, Funktions_Slut FROM WishPlanOpsaetning WHERE Lnogle = @Lnogle AND Aplan = @Aplan" & If(UdgaaetFunktioner.Checked, "", " AND Funktions_Slut >= @Idag") & " ORDER BY Sorter", "Funktioner", "udfyldDatagridview1",
                                    {New SqlClient.SqlParameter("@Lnogle", Lokalnogle), New SqlClient.SqlParameter("@Aplan", Plan_Wish_Planner.plannr), New SqlClient.SqlParameter("@Idag", CInt(datotodate(Date.Now)))})
        DataGridView1.DataSource = ds.Tables("Funktioner")
        DataGridView1.Columns("Id1").Visible = False
    End Sub

    ''' <summary>
    ''' Opens the chosen wish function in the editor: name, period and the weekly staffing.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick()
        ' AdminId1 is the id gem_Click saves to, and CurrentId1 gets the same value. If the Id1 no
        ' longer exists, the query returns no rows and Rows(0) throws.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        AdminId1 = CInt(DataGridView1.CurrentRow.Cells("Id1").Value)
        CurrentId1 = AdminId1
        Dim r As DataRow = SQL_con("SELECT * FROM WishPlanOpsaetning WHERE Id1 = @Id1", "Funktion", "DataGridView1_CellContentClick", {New SqlClient.SqlParameter("@Id1", AdminId1)}).Tables("Funktion").Rows(0)
        Navn.Text = r("WishNavn").ToString
        ' Empty dates leave the pickers on their previous values.
        If r("Funktions_Start").ToString <> "" Then datefra.Value = datetodato(r("Funktions_Start"), "")
        If r("Funktions_Slut").ToString <> "" Then datetil.Value = datetodato(r("Funktions_Slut"), "")
        Dim Uge1() As String = r("Bemanding1").ToString.Trim("-"c).Split("-"c)
        Dim Uge2() As String = r("Bemanding2").ToString.Trim("-"c).Split("-"c)
        ' A day whose entry is missing or non-numeric keeps the spinner's previous value. The
        ' spinners are found by name, so every dag and Uge2Dag control must exist on the form or
        ' Find(...)(0) throws.
        For d As Integer = 1 To 7
            If Uge1.Length >= d AndAlso IsNumeric(Uge1(d - 1)) Then CType(Controls.Find("dag" & d, True)(0), NumericUpDown).Value = CDec(Uge1(d - 1))
            If Uge2.Length >= d AndAlso IsNumeric(Uge2(d - 1)) Then CType(Controls.Find("Uge2Dag" & d, True)(0), NumericUpDown).Value = CDec(Uge2(d - 1))
        Next
        ' An empty second week, or one equal to the first, counts as one-week staffing. This
        ' matches how gem_Click copies week 1 into week 2.
        ToUger.Checked = r("Bemanding2").ToString <> "" AndAlso r("Bemanding2").ToString <> r("Bemanding1").ToString
        ' An empty Color keeps whatever colour MF already shows.
        If r("Color").ToString <> "" Then MF.BackColor = ColorTranslator.FromHtml(r("Color").ToString)
        ' Locks the list and clears Gem2.Tag so that Gem3 saves before closing.
        DataGridView1.Enabled = False
        Opretny.Enabled = False
        TabControl1Enable(True)
        Gem1.Enabled = True
        Gem2.Text = "Gem og luk"
        Gem2.Tag = ""
    End Sub

    ''' <summary>
    ''' Saves the editor into the wish function being edited; the second week's staffing equals the
    ''' first unless ToUger is chosen.
    ''' </summary>
    Private Sub gem_Click()
        ' An AdminId1 of 0 means no function has been opened, so there is nothing to update.
        If AdminId1 = 0 Then Exit Sub
        ' Builds the dash-framed form that the loaders trim and split; spinners 1,2,0,0,3,0,0 give
        ' "-1-2-0-0-3-0-0-". Without ToUger, week 2 is read from the week 1 spinners, so both
        ' strings come out equal, which the loader later reads as one-week staffing.
        Dim Uge1 As String = "-"
        Dim Uge2 As String = "-"
        For d As Integer = 1 To 7
            Uge1 &= CType(Controls.Find("dag" & d, True)(0), NumericUpDown).Value & "-"
            Uge2 &= CType(Controls.Find(If(ToUger.Checked, "Uge2Dag", "dag") & d, True)(0), NumericUpDown).Value & "-"
        Next
        ' Dates are written as datotodate integers and the colour as ColorTranslator.ToHtml text,
        ' the forms the list filter and the loader read. Cancel_Click afterwards reloads the list
        ' and reselects the saved row.
        SQL_command("UPDATE WishPlanOpsaetning SET WishNavn = @Navn, Funktions_Start = @Start, Funktions_Slut = @Slut, Bemanding1 = @B1, Bemanding2 = @B2, Color = @Color WHERE Id1 = @Id1", "gem_Click",
                    {New SqlClient.SqlParameter("@Navn", Navn.Text), New SqlClient.SqlParameter("@Start", CInt(datotodate(datefra.Value))), New SqlClient.SqlParameter("@Slut", CInt(datotodate(datetil.Value))), New SqlClient.SqlParameter("@B1", Uge1), New SqlClient.SqlParameter("@B2", Uge2), New SqlClient.SqlParameter("@Color", ColorTranslator.ToHtml(MF.BackColor)), New SqlClient.SqlParameter("@Id1", AdminId1)})
        Cancel_Click()
    End Sub

    ''' <summary>
    ''' After NorneTix function number funktionsid (Ugeplanadmin.Nr) of plan plannr is saved, the wish
    ''' functions that follow it (same Nr) take over its staffing and colour.
    ''' </summary>
    Public Shared Sub UpdateWishFunctions(plannr As Object, funktionsid As Object)
        ' Each column is filled by a scalar subquery on the NorneTix row with the same plan,
        ' Lnogle and Nr. If no such row exists, the subqueries yield NULL and all three columns
        ' become NULL. Every wish row sharing that Nr is updated, and Lnogle comes from Lokalnogle
        ' rather than from a parameter.
        SQL_command("UPDATE WishPlanOpsaetning SET Bemanding1 = (SELECT TOP 1 Bemanding1 FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr), Bemanding2 = (SELECT TOP 1 Bemanding2 FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr), Color = (SELECT TOP 1 Farve_baggrund_funktion FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr) WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Nr = @Nr", "UpdateWishFunctions",
                    {New SqlClient.SqlParameter("@Nr", CInt(funktionsid)), New SqlClient.SqlParameter("@Aplan", CInt(plannr)), New SqlClient.SqlParameter("@Lnogle", Lokalnogle)})
    End Sub

    Private Sub Gem3()
        ' Gem2.Tag is "Luk" in browse mode, so the form simply closes. In editing mode the
        ' function is saved first, and gem_Click's reload runs before the close.
        If Gem2.Tag = "Luk" Then
            Me.Close()
        Else
            gem_Click()
            Me.Close()
        End If
    End Sub

End Class
