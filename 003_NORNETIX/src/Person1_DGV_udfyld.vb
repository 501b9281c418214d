' Drives editing of one person's week plan in Plan_new's dgvData grid, where row 0 holds a date
' cell for each day followed by two marker cells, and the rows below hold the three entry cells
' per day. dgvdata_change marks a day's date cell red when an entry row changes, and
' dgvdata_Cellbeginedit commits that pending day through Rette_dato once the user clicks into a
' different day. Rette_dato validates the day with Tjek_DGVKoder_enkelt, rewrites the day's slot
' in Nornetix_MTTKoder, saves it to the ugeplan table and logs it. The shared flag
' Plan_new.Udfylder_dgvData makes the handlers ignore changes made while the grid is being filled.
Imports System.Data.SqlClient

Module Person1_DGV_udfyld
    ''' <summary>
    ''' Date value of the day whose entries were last changed; the value 0 means no edit is waiting
    ''' for Rette_dato.
    ''' </summary>
    Public dgvdata_rettet_I_date As Integer = 0
    ''' <summary>
    ''' Row 0 holds only dates and markers, so only changes in the entry rows mark a day as edited.
    ''' </summary>
    Public Sub dgvdata_change(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex <> 0 Then
            If Plan_new.Udfylder_dgvData = False Then
                Dim x As Integer = 0
                ' Row 0 cells after a date hold the markers "1" and "2", which give the distance
                ' back to the day's date column; for example, a change in the column marked "2" at
                ' index 8 points to the date column at index 6.
                If sender.rows(0).cells(e.ColumnIndex).value.ToString = "1" Then
                    x = 1
                End If
                If sender.rows(0).cells(e.ColumnIndex).value.ToString = "2" Then
                    x = 2
                End If
                ' The red back colour is what Rette_dato later uses to pick the days it must save.
                sender.Rows(0).Cells(e.ColumnIndex - x).Style.BackColor = Color.Red
                dgvdata_rettet_I_date = sender.rows(0).cells(e.ColumnIndex - x).value.ToString

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a left or middle click in an entry row: it saves a pending edit of another day,
    ''' follows the clicked day's week and moves the header highlights to the clicked day.
    ''' </summary>
    Public Sub dgvdata_Cellbeginedit(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.RowIndex >= 1 Then
            If Not Plan_new.Udfylder_dgvData Then
                ' Right clicks are left to dgvdata_mouseclick, which opens the context menu.
                If e.Button <> Windows.Forms.MouseButtons.Right Then
                    For column = 0 To sender.ColumnCount - 1
                        sender.Columns(column).Selected = False
                    Next
                    Plan_new.dgvData.MultiSelect = True
                    If Plan_new.dgvData.Rows.Count = 0 Or Plan_new.dgvData.Columns.Count = 0 Then Exit Sub
                    Dim x As Integer = 0
                    If sender.rows(0).cells(e.ColumnIndex).value.ToString = "1" Then
                        x = 1
                    End If
                    If sender.rows(0).cells(e.ColumnIndex).value.ToString = "2" Then
                        x = 2
                    End If
                    ' datel is used only further down, to choose which day header of DataGridView1
                    ' gets highlighted.
                    Dim datel As Date = datetodato(sender.rows(0).cells(e.ColumnIndex - x).value.ToString, "")
                    ' Clicking a day other than the one last edited commits the earlier edit, so
                    ' the earlier day is saved before work moves on to the new one.
                    If CStr(sender.rows(0).cells(e.ColumnIndex - x).value) <> dgvdata_rettet_I_date Then
                        If dgvdata_rettet_I_date <> "0" Then
                            'Dette kaldes hvis bruger har rettet i dato og skubber Ugedato (og nuvædrende kolonne) med til næste
                            ' eller denne metode, i så fald vil 'dgvdata_rettet_I_date = 0 og det vil ikke kados
                            Rette_dato()
                        End If
                    End If
                    Dim ugedatoa As Date
                    ' Each column's Tag holds the start date of the week its day belongs to; a
                    ' different week makes the calendar select that start date plus six days and
                    ' reloads the week through Datomandag.
                    ugedatoa = sender.columns(e.ColumnIndex).tag
                    If Plan_new.Ugedato <> datotodate(ugedatoa) Then
                        Plan_new.MonthCalendar1.SelectionStart = ugedatoa
                        Plan_new.MonthCalendar1.SelectionEnd = ugedatoa.AddDays(6)
                        Plan_new.nyplan = 0
                        Plan_new.Datotop.Text = "Uge:" & Date2Weeknumber(ugedatoa) & " - " & ugedatoa
                        Plan_new.Datotop.Refresh()
                        Plan_new.Datomandag(ugedatoa)
                    End If

                    ' Only date columns (every third column) are visited; a date group within
                    ' Ugedato..Ugedato2 gets all three headers LightSeaGreen if it is the clicked
                    ' day and YellowGreen otherwise.
                    For col = 0 To Plan_new.dgvData.ColumnCount - 1 Step 3
                        If Plan_new.dgvData.Rows(0).Cells(col).Value >= Plan_new.Ugedato And Plan_new.dgvData.Rows(0).Cells(col).Value <= Plan_new.Ugedato2 Then
                            If Plan_new.dgvData.Rows(0).Cells(col).Value = Plan_new.dgvData.Rows(0).Cells(e.ColumnIndex - x).Value.ToString Then

                                Plan_new.dgvData.Columns(col).HeaderCell.Style.BackColor = Color.LightSeaGreen
                                Plan_new.dgvData.Columns(col + 1).HeaderCell.Style.BackColor = Color.LightSeaGreen
                                Plan_new.dgvData.Columns(col + 2).HeaderCell.Style.BackColor = Color.LightSeaGreen

                            Else
                                Plan_new.dgvData.Columns(col).HeaderCell.Style.BackColor = Color.YellowGreen
                                Plan_new.dgvData.Columns(col + 1).HeaderCell.Style.BackColor = Color.YellowGreen
                                Plan_new.dgvData.Columns(col + 2).HeaderCell.Style.BackColor = Color.YellowGreen
                            End If
                        End If
                    Next

                    ' Maps the weekday to the odd header columns of DataGridView1: Monday gives 1,
                    ' Wednesday gives 5 and Sunday gives 13.
                    Dim dayow As Integer = 0
                    If datel.DayOfWeek = DayOfWeek.Monday Then
                        dayow = 1
                    End If
                    If datel.DayOfWeek = DayOfWeek.Tuesday Then
                        dayow = 3
                    End If
                    If datel.DayOfWeek = DayOfWeek.Wednesday Then
                        dayow = 5
                    End If
                    If datel.DayOfWeek = DayOfWeek.Thursday Then
                        dayow = 7
                    End If
                    If datel.DayOfWeek = DayOfWeek.Friday Then
                        dayow = 9
                    End If
                    If datel.DayOfWeek = DayOfWeek.Saturday Then
                        dayow = 11
                    End If
                    If datel.DayOfWeek = DayOfWeek.Sunday Then
                        dayow = 13
                    End If

                    ' At most one header keeps LightSkyBlue: the first one found with it is reset
                    ' to LightGray before the clicked day's header takes it.
                    If Not Plan_new.DataGridView1.Columns(dayow).HeaderCell.Style.BackColor = Color.LightSkyBlue Then
                        For column = 1 To 13 Step 2
                            If Plan_new.DataGridView1.Columns(column).HeaderCell.Style.BackColor = Color.LightSkyBlue Then
                                Plan_new.DataGridView1.Columns(column).HeaderCell.Style.BackColor = Color.LightGray
                                Exit For
                            End If
                        Next
                        Plan_new.DataGridView1.Columns(dayow).HeaderCell.Style.BackColor = Color.LightSkyBlue
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Saves every day whose row-0 date cell is red and editable, and only when
    ''' Tjek_DGVKoder_enkelt accepts it; nothing happens without a person shown in single view or
    ''' without columns.
    ''' </summary>
    Public Sub Rette_dato()
        If Plan_new.Id1_for_enkelt_view.Text = "" Then Exit Sub
        If Plan_new.dgvData.ColumnCount = 0 Then Exit Sub

        Plan_new.Cursor = Cursors.WaitCursor
        Dim Andrede_Dato As Boolean = False
        Dim ID1 As Integer = Plan_new.Id1_for_enkelt_view.Text
        ' Steps over the date columns only; a is the first of the day's three columns.
        For a = 0 To Plan_new.dgvData.ColumnCount - 1 Step 3
            If Plan_new.dgvData.Rows(0).Cells(a).ReadOnly = True Then Continue For
            If Plan_new.dgvData.Rows(0).Cells(a).Style.BackColor <> Color.Red Then Continue For
            Dim dato As Integer = Plan_new.dgvData.Rows(0).Cells(a).Value

            ' A day that fails validation stays red and is not written, so a later call tries it
            ' again.
            If Tjek_DGVKoder_enkelt(a, dato) = "Ja" Then
                Plan_new.dgvdata_label_gem.Visible = True
                Plan_new.Andringer_Pa_Siden = "Ja"
                Plan_new.dgvdata_label_gem.Refresh()
                Andrede_Dato = True
                Dim Tekst As String = Id1toID(Plan_new.Id1_for_enkelt_view.Text, "") & " "
                ' dlm starts with the person's id in brackets and gets "|c1|c2|c3" for each row
                ' with any non-empty cell; for id 12 and a row 8:00, 16:00, 100 it ends as
                ' "[12]||800|1600|100" after the colons are removed.
                Dim dlm As String = "[" & Plan_new.Id1_for_enkelt_view.Text & "]|"
                For Row = 1 To Plan_new.dgvData.Rows.Count - 1
                    Dim kode As String = ""
                    Dim fra As String = ""
                    Dim til As String = ""
                    If Plan_new.dgvData.Rows(Row).Cells(a).Value Is Nothing Then
                        kode = ""
                    Else
                        kode = Plan_new.dgvData.Rows(Row).Cells(a).Value.ToString
                    End If
                    If Plan_new.dgvData.Rows(Row).Cells(a + 1).Value Is Nothing Then
                        fra = ""
                    Else
                        fra = Plan_new.dgvData.Rows(Row).Cells(a + 1).Value.ToString
                    End If
                    If Plan_new.dgvData.Rows(Row).Cells(a + 2).Value Is Nothing Then
                        til = ""
                    Else
                        til = Plan_new.dgvData.Rows(Row).Cells(a + 2).Value.ToString
                    End If

                    ' Rows whose three cells are all empty are left out of both the stored and the
                    ' logged text.
                    If Not (kode = "" And fra = "" And til = "") Then
                        dlm += "|" & kode & "|" & fra & "|" & til
                        Tekst += " | " & kode & " " & fra & " " & til
                    End If
                Next
                'Tekst materiale til log 
                dlm = dlm.Replace(":", "")
                Dim Daytosave As Integer = -1
                Dim startdag As Date = DatoHelper.datetodato(Plan_new.Ugedato, "")
                Dim Slutdag As Date = datetodato(dato, "")
                Dim timeDiff As TimeSpan = Slutdag.Subtract(startdag)
                ' The number of days from the week's start date to the edited date picks the
                ' slot in Nornetix_MTTKoder. For example, a week starting on the 3rd and an
                ' edit on the 5th give slot 2. The edited date is expected to lie within the
                ' loaded week.
                Daytosave = timeDiff.Days
                ' The person's existing text for that day is replaced in place when found;
                ' otherwise the day string gets a leading comma if it has none, loses its spaces,
                ' and dlm is appended followed by a comma.
                Dim HI_KodeDag As String = Hent_Brugers_koder_i_dag(ID1, Plan_new.Nornetix_MTTKoder(Daytosave))
                If InStr(Plan_new.Nornetix_MTTKoder(Daytosave), HI_KodeDag) > 0 Then
                    'Dag findes. allerede og kode+fra+til er det samme så replace dag 
                    Plan_new.Nornetix_MTTKoder(Daytosave) = Plan_new.Nornetix_MTTKoder(Daytosave).Replace(HI_KodeDag, dlm)
                Else
                    'indsat kode til dag 
                    If InStr(Plan_new.Nornetix_MTTKoder(Daytosave).ToString, ",") = 0 Then
                        Plan_new.Nornetix_MTTKoder(Daytosave) = "," & Plan_new.Nornetix_MTTKoder(Daytosave).Replace(" ", "")
                    End If
                    Plan_new.Nornetix_MTTKoder(Daytosave) += dlm + ","
                End If

                Dim ds As New DataSet
                ' Quotes in Lokalnogle are doubled so they stay inside the string literal; the
                ' query expects a ugeplan row for this date, key and plan, since Rows(0) is used
                ' directly below.
                Dim objects As Object() = SQL_con("SELECT top 1 Id1, Dato, Koder_I_Nornetix,andret,andret_af,Bruger_Logtid FROM ugeplan where  Dato  = " & dato & " and Lnogle = '" & Lokalnogle.Replace("'", "''") & "' and Aplan = " & Plan_new.plannr, "Plan", "person1_dgv_udfyld rette_dato", Nothing, True, True, "", "")
                ds = objects(0)
                ' SQL_con returns the filled DataSet in slot 0 and the adapter used to write it
                ' back in slot 1.
                Dim da As SqlDataAdapter = objects(1)
                ds.Tables("Plan").Rows(0)("Koder_I_Nornetix") = Plan_new.Nornetix_MTTKoder(Daytosave)
                ds.Tables("Plan").Rows(0)("andret") = Date.Now
                ds.Tables("Plan").Rows(0)("andret_af") = Logon_user.Navn
                Dim Bruger_Logtid As String
                ' Minutes are padded to two digits but hours are not, so 9:05 gives "905" and
                ' 14:30 gives "1430".
                If Date.Now.Minute < 10 Then
                    Bruger_Logtid = Date.Now.Hour & "0" & Date.Now.Minute
                Else
                    Bruger_Logtid = Date.Now.Hour & Date.Now.Minute
                End If
                ds.Tables("Plan").Rows(0)("Bruger_Logtid") = Bruger_Logtid
                SQL_SaveDataset(ds, da, "Plan", "person1_dgv_udfyld rette_dato", Nothing, True, "", "", "")
                ' Tekst is written to the log, while dlm drives the course, holiday and leave
                ' update on the chart.
                Ugeplan_log(ID1, dato, Tekst, "", Logon_user.Id1, Plan_new.plannr, "Ugeplan", Nothing)
                'indsat Kursus/Ferie/Fri på Graf
                Plan_new.IndsatFjern_I_Kursus_ferie_fri(Plan_new.plannr, "[" & ID1 & "]", dato, dlm)
                ' Clearing the red colour and the pending date stops this day from being saved
                ' again on the next call.
                Plan_new.dgvData.Rows(0).Cells(a).Style.BackColor = Color.White
                dgvdata_rettet_I_date = "0"
            End If
        Next
        ' The follow-up recalculations run once after the loop and only when at least one day was
        ' saved.
        If Andrede_Dato Then
            If Plan_new.Norm_timer_aktive_paa_plan Then
                Plan_new.Norm_Id1 = ID1
                Plan_new.Normtimer_enkelt.Enabled = True
                Plan_new.Normtimer()
            End If
            Plan_new.Tjek_DGV_med_traad(-1, -1)
            Plan_new.dgvdata_label_gem.Visible = False
            Plan_new_OversigtLon.Opdate_From_Plannew(Plan_new.plannr)
            Plan_new.WorkingRules("")
        End If
        Plan_new.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' On a right click the menu is cleared and rebuilt so items do not pile up; "Ny række" is
    ''' always offered, "Kopier" only when a selection exists, and "Paste" only when something was
    ''' also copied.
    ''' </summary>
    Public Sub dgvdata_mouseclick(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Plan_new.contextMenuFor_dgvdata.menuitems.clear()
            If Plan_new.dgvData.CurrentCellAddress.Y > -1 And Plan_new.dgvData.CurrentCellAddress.X > 1 Then
                Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Ny række", New EventHandler(AddressOf dgvdata_add_row))
                If Plan_new_SingelCopyPaste.Plan_new_dgvData_Selected = True Then
                    Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Kopier", New EventHandler(AddressOf Plan_new_SingelCopyPaste.KopierDGVSingleCopy))
                    If Plan_new_SingelCopyPaste.Plan_new_dgvData_Copyed = True Then
                        Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Paste", New EventHandler(AddressOf Plan_new_SingelCopyPaste.KopierDGVSinglePaste))
                    End If
                End If
            Else
                Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Ny række", New EventHandler(AddressOf dgvdata_add_row))
                If Plan_new_SingelCopyPaste.Plan_new_dgvData_Selected = True Then
                    Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Kopier", New EventHandler(AddressOf Plan_new_SingelCopyPaste.KopierDGVSingleCopy))
                    If Plan_new_SingelCopyPaste.Plan_new_dgvData_Copyed = True Then
                        Plan_new.contextMenuFor_dgvdata.MenuItems.Add("Paste", New EventHandler(AddressOf Plan_new_SingelCopyPaste.KopierDGVSinglePaste))
                    End If
                End If
            End If

            ' Control.MousePosition is in screen coordinates, so it is converted to Plan_new's
            ' client coordinates before the menu is shown there.
            Plan_new.contextMenuFor_dgvdata.Show(Plan_new, Plan_new.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y)))
        End If
    End Sub
    Public Sub dgvdata_remove_code()
        Dim col, row As Integer
        col = Plan_new.dgvData.CurrentCellAddress.X
        row = Plan_new.dgvData.CurrentCellAddress.Y
    End Sub

    ''' <summary>
    ''' Setting Udfylder_dgvData first makes the edit handlers ignore the new row while it is being
    ''' filled.
    ''' </summary>
    Public Sub dgvdata_add_row()
        Plan_new.Udfylder_dgvData = True
        Plan_new.dgvData.Rows.Add()

        ' Empty cells get "" instead of Nothing so later code that calls Value.ToString on these
        ' cells does not meet a null value.
        For col = 0 To Plan_new.dgvData.ColumnCount - 1
            If Plan_new.dgvData.Rows(Plan_new.dgvData.Rows.Count - 1).Cells(col).Value = Nothing Then
                Plan_new.dgvData.Rows(Plan_new.dgvData.Rows.Count - 1).Cells(col).Value = ""
            End If
        Next
        Plan_new.Udfylder_dgvData = False
        Plan_new.dgvData.Refresh()

    End Sub
    ''' <summary>
    ''' Works on each selected row-1 cell in a column whose row-0 marker is "2", which holds the
    ''' day's codes.
    ''' </summary>
    Public Sub dgvdata_indsat_ferie()
        For col = 0 To Plan_new.dgvData.ColumnCount - 1
            If Plan_new.dgvData.Rows(1).Cells(col).Selected = True Then
                If Plan_new.dgvData.Rows(0).Cells(col).Value.ToString = "2" Then
                    Dim bof As Boolean = False
                    'tjek hvor mange kolonner har kode 1 (dvs. arbejdsdag) 
                    For row = 1 To Plan_new.dgvData.Rows.Count - 1
                        Dim arb As Integer = -1
                        ' Empty cells are not looked up and keep arb at -1, so they count neither
                        ' as a normal day nor as a break day.
                        If Plan_new.dgvData.Rows(row).Cells(col).Value.ToString <> "" Then
                            arb = Get_Aktive_kode(Plan_new.dgvData.Rows(row).Cells(col).Value.ToString)

                        End If

                        ' Every row whose code gives 1 writes "730" into the code cell of row 1,
                        ' not into its own row.
                        If arb = 1 Then 'arb=1 = almindelig arbejdsdag
                            Plan_new.dgvData.Rows(1).Cells(col).Value = "730" 'ferie
                        End If
                        If arb = 0 Then
                            bof = True 'bof = bryd ferie dag (dag som ikke kan være ferie) 
                        End If
                    Next
                    If bof Then 'i denne uge er der en bryde ferie dag (helligdags) 
                        For row = 1 To Plan_new.dgvData.Rows.Count - 1
                            ' When a break day code is found, the first row whose three cells are
                            ' all empty is filled with "777", "" and "730" from left to right, and
                            ' only that one row is filled.
                            If Plan_new.dgvData.Rows(row).Cells(col).Value.ToString = "" And Plan_new.dgvData.Rows(row).Cells(col - 1).Value.ToString = "" And Plan_new.dgvData.Rows(row).Cells(col - 2).Value.ToString = "" Then
                                Plan_new.dgvData.Rows(row).Cells(col).Value = "730"
                                Plan_new.dgvData.Rows(row).Cells(col - 1).Value = ""
                                Plan_new.dgvData.Rows(row).Cells(col - 2).Value = "777"
                                Exit For
                            End If
                        Next
                    End If

                    ' Rette_dato saves only days whose date cell is red, so these values are saved
                    ' only once the change handler has marked the day.
                    Rette_dato()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Case-insensitive lookup of a code in column 1 of MTTKoder, returning that entry's column 6,
    ''' or -1 when the code is unknown.
    ''' </summary>
    Public Function Get_Aktive_kode(ByVal kode As String) 'Als kaldes denne metode så betyder det at koden finds i On-kald
        ' The bound is inclusive, so index maxMTTKoder is checked as well.
        For n = 0 To maxMTTKoder
            If MTTKoder(n, 1).ToLower = kode.ToLower Then
                Return MTTKoder(n, 6)
            End If
        Next
        Return -1 'findes ikke 
    End Function
    ''' <summary>
    ''' Puts "700" in the selected row-1 cell of a day's code column and saves the day at once
    ''' through Rette_dato.
    ''' </summary>
    Public Sub dgvdata_indsat_bf()
        For col = 0 To Plan_new.dgvData.ColumnCount - 1
            If Plan_new.dgvData.Rows(1).Cells(col).Selected = True Then
                If Plan_new.dgvData.Rows(0).Cells(col).Value.ToString = "2" Then
                    Plan_new.dgvData.Rows(1).Cells(col).Value = "700" 'indsat bryde ferie dag 700 (helligdag)
                    Rette_dato()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks every entry row of the day starting at col and returns the string "Ja" or "Nej"; it
    ''' also turns all three cells of each checked row white or red and shows a message box for each
    ''' problem.
    ''' </summary>
    Public Function Tjek_DGVKoder_enkelt(col As Integer, Dat As Integer)
        ',  så kontroleres det om koder/til/fra findes for alle rækker som har en Dato
        ',  Denne anvendes i SQLDato_bruger_MTTkoder (rette_dato) og dgvData_reccepet_night_value_changed
        Dim x As Integer = 0
        Dim allready As String = "Ja"
        Dim Kode_mangler As Boolean = False
        For x = 1 To Plan_new.dgvData.Rows.Count - 1
            Dim Tekst As String = ""
            ' The third column of the group holds the code that is looked up; the first two are
            ' checked as times.
            If Plan_new.dgvData.Rows(x).Cells(col + 2).Value IsNot Nothing Then
                Tekst = Plan_new.dgvData.Rows(x).Cells(col + 2).Value.ToString.Trim
            End If

            ' Nothing cells are set to "" so the trimmed string comparisons below work on every
            ' row.
            If Plan_new.dgvData.Rows(x).Cells(col).Value Is Nothing Then
                Plan_new.dgvData.Rows(x).Cells(col).Value = ""
            End If
            If Plan_new.dgvData.Rows(x).Cells(col + 1).Value Is Nothing Then
                Plan_new.dgvData.Rows(x).Cells(col + 1).Value = ""
            End If
            If Plan_new.dgvData.Rows(x).Cells(col + 2).Value Is Nothing Then
                Plan_new.dgvData.Rows(x).Cells(col + 2).Value = ""
            End If

            Dim Find_R As Integer = -1
            Dim ax As Integer = 0
            ' A code counts only if it also belongs to the payroll system that FindPayrolesystem
            ' returns for this date, compared without regard to case.
            Dim payroll As String = FindPayrolesystem(Dat)
            ' This search covers indexes 0 up to maxMTTKoder - 1 and stops at the first match.
            While ax < maxMTTKoder
                If MTTKoder(ax, 1).ToLower = Tekst.ToLower AndAlso MTTKoder(ax, 10).ToLower = payroll.ToLower Then
                    ' Column 4 values "0" to "3" mark an activity code; finding one sets
                    ' Kode_mangler, which means an activity code is present.
                    If (MTTKoder(ax, 4) = "0" OrElse MTTKoder(ax, 4) = "1" OrElse MTTKoder(ax, 4) = "2" OrElse MTTKoder(ax, 4) = "3") Then Kode_mangler = True
                    Find_R = ax
                    Exit While
                End If
                ax = ax + 1
            End While
            ' An unknown code is an error only when the row has content, so fully empty rows pass.
            If Find_R = -1 Then
                If Plan_new.dgvData.Rows(x).Cells(col).Value.ToString.Trim <> "" OrElse Plan_new.dgvData.Rows(x).Cells(col + 1).Value.ToString.Trim <> "" OrElse Plan_new.dgvData.Rows(x).Cells(col + 2).Value.ToString.Trim <> "" Then
                    MsgBox("linie " & x & " / kode: " & Tekst & ", Findes ikke - Kontakt Sydabex for oprettelse.")
                    allready = "Nej"
                End If
            Else
                ' Rule 1 requires both time cells to be filled.
                If MTTKoder(Find_R, 5) = 1 Then
                    If Plan_new.dgvData.Rows(x).Cells(col).Value.ToString.Trim = "" Or Plan_new.dgvData.Rows(x).Cells(col + 1).Value.ToString.Trim = "" Then
                        MsgBox("linie " & x & " / kode: " & Tekst & ", mangler 'Til'/'Fra' tider")
                        allready = "Nej"
                    End If
                End If
                ' Rule 2 accepts both time cells filled or both empty, but not only one of them.
                If MTTKoder(Find_R, 5) = 2 Then
                    If (Plan_new.dgvData.Rows(x).Cells(col).Value.ToString.Trim = "" AndAlso Plan_new.dgvData.Rows(x).Cells(col + 1).Value.ToString.Trim <> "") OrElse (Plan_new.dgvData.Rows(x).Cells(col).Value.ToString.Trim <> "" AndAlso Plan_new.dgvData.Rows(x).Cells(col + 1).Value.ToString.Trim = "") Then
                        MsgBox("linie " & x & " / kode: " & Tekst & ", Fejl i arbejdstider")
                        allready = "Nej"
                    End If
                End If
            End If
            If allready = "Nej" Then
                Plan_new.dgvData.Rows(x).Cells(col).Style.BackColor = Color.Red
                Plan_new.dgvData.Rows(x).Cells(col + 1).Style.BackColor = Color.Red
                Plan_new.dgvData.Rows(x).Cells(col + 2).Style.BackColor = Color.Red
            Else
                Plan_new.dgvData.Rows(x).Cells(col).Style.BackColor = Color.White
                Plan_new.dgvData.Rows(x).Cells(col + 1).Style.BackColor = Color.White
                Plan_new.dgvData.Rows(x).Cells(col + 2).Style.BackColor = Color.White
            End If
        Next
        ' A day with no activity code at all is rejected and all its rows turn red; this also
        ' happens when the grid has no entry rows.
        If Kode_mangler = False Then
            MsgBox("Der er ikke nogen aktivitets kode (eks kode 100 / 700 / 790 osv.) dvs. på arbejde, syg eller fri ")
            allready = "Nej"
            For x = 1 To Plan_new.dgvData.Rows.Count - 1
                Plan_new.dgvData.Rows(x).Cells(col).Style.BackColor = Color.Red
                Plan_new.dgvData.Rows(x).Cells(col + 1).Style.BackColor = Color.Red
                Plan_new.dgvData.Rows(x).Cells(col + 2).Style.BackColor = Color.Red
            Next
        End If
        ' Callers compare the result with "Ja", so any other value counts as failure.
        Return allready
    End Function

End Module
