''' <summary>
''' Shows a week's function log for the current plan in a grid, one row per logged entry, filtered
''' by weekday check boxes, by search text and by the function chosen in ComboBox1. The load handler
''' builds the columns and the function list, then calls udfyld. udfyld loads the plan's function
''' names into dsstat, reads seven daily log strings, splits each into entries and fields, and adds
''' the matching rows. It then sorts by date and calls HideRows, which leaves visible only the burst
''' of entries around the selected row; a burst is a run of rows lying at most 8 seconds apart.
''' Button3 shows every row again and shades the bursts in alternating colours.
''' </summary>
Public Class Log_Function
    ''' <summary>
    ''' Holds the "Stat" table of Nr/Navn pairs for the current plan; udfyld refills it on every
    ''' run, and FindFunkName reads it.
    ''' </summary>
    Dim dsstat As New DataSet
    Private Sub Log_Function_Load(sender As Object, e As EventArgs) Handles Me.Load
        dsstat.Clear()
        ' The column order must match the order of values in every Rows.Add call in udfyld: day,
        ' date, text with function name, ID, user name, then the raw id in the hidden column.
        DataGridView1.Columns.Add("Dag", "Dag")
        DataGridView1.Columns.Add("Dato", "Indsat dato")
        DataGridView1.Columns.Add("Funktion", "Funktion")
        DataGridView1.Columns.Add("Tekst", "Tekst")
        DataGridView1.Columns.Add("Bruger", "Bruger")


        DataGridView1.Columns.Add("IndsatId1", "IndsatId1")
        DataGridView1.Columns("IndsatId1").Visible = False
        DataGridView1.Columns("Dag").Width = 80
        ' Although the column is typed as Date, HideRows and ColorDatagridview still parse each
        ' date from the first 19 characters of the cell text.
        DataGridView1.Columns("Dato").ValueType = GetType(Date)

        Dim FunkAL As New ArrayList
        ' Each list item exposes FullName for display and ShortName as the value; udfyld treats an
        ' empty selected value as "all functions".
        FunkAL = Get_Funktioner_as_ArrayList(Plan_new.plannr, DatoHelper.datotodate(Plan_new.Datestart.Value.Date), "Vælg")

        ComboBox1.DataSource = FunkAL
        ComboBox1.DisplayMember = "FullName"
        ComboBox1.ValueMember = "ShortName"
        ' The first item is selected before udfyld runs, so the first fill filters on that item's
        ' ShortName.
        ComboBox1.SelectedIndex = 0

        udfyld()

    End Sub

    Private Sub udfyld()

        DataGridView1.Rows.Clear()

        ' These rows supply the Nr/Navn pairs that FindFunkName uses, so they must be loaded
        ' before the loops below call it.
        Dim sqlText As String = "SELECT * FROM Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & Lokalnogle & "'"

        dsstat = SQL_con(sqlText, "Stat", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        Dim DSplan As New DataSet
        ' The rows come back ordered by date, and the loops below label them by position only: row
        ' 0 is Mandag and row 6 is Søndag, whatever dates they carry.
        sqlText = "SELECT  Log_Function FROM Ugeplan where Dato >= " & datotodate(Plan_new.Datestart.Value.Date) & " and Dato <= " & datotodate(Plan_new.Dateslut.Value.Date) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr & " order by Dato"
        DSplan = SQL_con(sqlText, "Plan", "Planfordel_new planfordeler", Nothing, False, True, "", "")
        ' Any count other than seven, including a partial week, shows "Ingen log" and leaves the
        ' grid empty, because it was cleared above.
        If DSplan.Tables("Plan").Rows.Count <> 7 Then
            MsgBox("Ingen log")
            Exit Sub
        End If
        ' Entries are separated by Chr(255). Trimming first stops Split from producing empty first
        ' or last entries; for example, Chr(255) & "a" & Chr(255) & "b" & Chr(255) becomes {"a",
        ' "b"}. Any empty inner entry has fewer than 5 fields and is skipped later.
        Dim Linelist_0 As String() = DSplan.Tables("Plan").Rows(0)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_1 As String() = DSplan.Tables("Plan").Rows(1)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_2 As String() = DSplan.Tables("Plan").Rows(2)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_3 As String() = DSplan.Tables("Plan").Rows(3)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_4 As String() = DSplan.Tables("Plan").Rows(4)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_5 As String() = DSplan.Tables("Plan").Rows(5)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
        Dim Linelist_6 As String() = DSplan.Tables("Plan").Rows(6)("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))

        ' Holds the ShortName of the chosen item and is compared as text with field 4 of each
        ' entry. A Nothing value compares equal to "" in VB, so it also means "all functions".
        Dim FindFunkNr As String = ComboBox1.SelectedValue

        ' Fields split on Chr(254) are: 0, the raw id (passed to Id1toID and kept in the hidden
        ' column); 1, the date text; 2, the text; 3, the user id for Id1toNavn; 4, the function
        ' number; and an optional 5th, a suffix.
        If MandagLabel.Checked = True Then
            For i = 0 To Linelist_0.Count - 1
                Dim Linedel As String() = Linelist_0(i).Split(Chr(254))
                If Linedel.Count >= 5 Then

                    Dim ID As String = Id1toID(Linedel(0), "")

                    ' An empty search keeps every entry. Otherwise the entry is kept only on a
                    ' case-insensitive exact match with the ID, checked before the suffix is
                    ' added, so text inside the parentheses is never searched.
                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then
                        ' The suffix is used only when there are exactly six fields. For example,
                        ' ID "AB" with field 5 " x " becomes "AB (x)".
                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If
                        End If

                        If FindFunkNr = "" Then
                            ' The Funktion column gets field 2, " / " and the looked-up function
                            ' name, and the Tekst column gets the ID.
                            DataGridView1.Rows.Add("Mandag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Mandag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If

            Next
        End If

        ' The Tuesday to Sunday blocks repeat the Monday logic against rows 1 to 6, so any change
        ' to parsing or filtering has to be made in all seven blocks.
        If TirsdagLabel.Checked = True Then

            For i = 0 To Linelist_1.Count - 1
                Dim Linedel As String() = Linelist_1(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")
                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then
                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If
                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Tirsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Tirsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If OnsdagLabel.Checked = True Then
            For i = 0 To Linelist_2.Count - 1
                Dim Linedel As String() = Linelist_2(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")

                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then

                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If

                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Onsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Onsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If TorsdagLabel.Checked = True Then
            For i = 0 To Linelist_3.Count - 1
                Dim Linedel As String() = Linelist_3(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")

                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then

                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If

                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Torsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Torsdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If FredagLabel.Checked = True Then
            For i = 0 To Linelist_4.Count - 1
                Dim Linedel As String() = Linelist_4(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")

                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then

                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If

                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Fredag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Fredag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If
        If LordagLabel.Checked = True Then
            For i = 0 To Linelist_5.Count - 1
                Dim Linedel As String() = Linelist_5(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")

                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then


                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If

                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Lørdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Lørdag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If

                    End If
                End If
            Next
        End If
        If SondagLabel.Checked = True Then
            For i = 0 To Linelist_6.Count - 1
                Dim Linedel As String() = Linelist_6(i).Split(Chr(254))
                If Linedel.Count >= 5 Then
                    Dim ID As String = Id1toID(Linedel(0), "")

                    If (SogText.Text.Trim <> "" AndAlso SogText.Text.Trim.ToLower = ID.ToLower) OrElse SogText.Text.Trim = "" Then

                        If Linedel.Count = 6 Then
                            If Linedel(5).Trim <> "" Then
                                ID = ID & " (" & Linedel(5).Trim & ")"
                            End If
                        End If

                        If FindFunkNr = "" Then
                            DataGridView1.Rows.Add("Søndag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                        ElseIf FindFunkNr <> "" Then
                            If FindFunkNr = Linedel(4) Then
                                DataGridView1.Rows.Add("Søndag", Linedel(1), Linedel(2) & " / " & FindFunkName(Linedel(4)), ID, Id1toNavn(Linedel(3)), Linedel(0))
                            End If
                        End If
                    End If
                End If
            Next
        End If

        'sort til sidst
        DataGridView1.Columns("Dato").HeaderCell.SortGlyphDirection = SortOrder.Descending
        ' Sorting ascending puts the oldest entry first and the newest last. HideRows and
        ' ColorDatagridview compare each row with its neighbour and depend on this order.
        DataGridView1.Sort(DataGridView1.Columns("Dato"), System.ComponentModel.ListSortDirection.Ascending)
        Try
            If DataGridView1.Rows.Count > 0 Then
                ' Making the last, newest row current means HideRows keeps the latest burst. Any
                ' exception here is swallowed and the selection stays as it was.
                DataGridView1.CurrentCell = DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(0)
            End If
        Catch ex As Exception

        End Try
        ' A fresh fill therefore shows only the burst around the current row; Button3 reveals the
        ' rest.
        HideRows()
    End Sub

    ''' <summary>
    ''' Scans dsstat's "Stat" rows in order and returns the Navn of the first row whose Nr equals
    ''' the argument. It returns "" when none matches or when dsstat is empty. Callers pass field 4
    ''' as text, which is converted to Integer at the call.
    ''' </summary>
    Private Function FindFunkName(Nr As Integer)
        Dim Navn As String = ""
        For i = 0 To dsstat.Tables("Stat").Rows.Count - 1
            If dsstat.Tables("Stat").Rows(i)("Nr").ToString = Nr Then
                Navn = dsstat.Tables("Stat").Rows(i)("Navn").ToString
                Exit For
            End If
        Next
        FindFunkName = Navn
    End Function
    ''' <summary>
    ''' Rebuilds the grid with the current check boxes, search text and function; Rows.Clear
    ''' discards earlier hiding and colours.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        udfyld()
    End Sub

    ''' <summary>
    ''' Starts with White and switches between White and LightYellow each time a row is more than 8
    ''' seconds after the row before it, so each burst shares one colour.
    ''' </summary>
    Private Sub ColorDatagridview()

        If DataGridView1.Rows.Count <> 0 Then
            Dim ColorTxt As Color = Color.White
            Try
                DataGridView1.Rows(0).DefaultCellStyle.BackColor = ColorTxt

                For i As Integer = 1 To DataGridView1.Rows.Count - 1
                    ' For example, rows at 10:00:00, 10:00:05 and 10:00:20 are coloured White,
                    ' White and LightYellow, because only the 15-second gap exceeds 8. A text
                    ' shorter than 19 characters, or one CDate cannot parse, throws; the Catch
                    ' then stops the colouring and rows already coloured keep their colour.
                    If CDate(DataGridView1.Rows(i - 1).Cells("Dato").Value.ToString.Substring(0, 19)) < CDate(DataGridView1.Rows(i).Cells("Dato").Value.ToString.Substring(0, 19)).AddSeconds(-8) Then
                        If ColorTxt = Color.White Then
                            ColorTxt = Color.LightYellow
                        Else
                            ColorTxt = Color.White
                        End If
                    End If
                    DataGridView1.Rows(i).DefaultCellStyle.BackColor = ColorTxt

                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Also called at the end of udfyld. It only hides rows and never unhides them, so rows hidden
    ''' by an earlier run stay hidden until Button3 is pressed.
    ''' </summary>
    Private Sub HideRows() Handles Button2.Click

        ' Holds the index of the current row, or -1 when there is no current cell.
        Dim count As Integer = DataGridView1.CurrentCellAddress.Y
        ' With an empty grid, count is -1 and both loops below run zero times, so no message is
        ' shown.
        If count = -1 And DataGridView1.Rows.Count > 0 Then
            MsgBox("Vælg en log")
            Exit Sub
        End If

        Dim I As Integer
        ' Scans forward for the first row more than 8 seconds after its predecessor, then hides it
        ' and every later row. For example, if current row 2 is at 10:00:05, row 3 at 10:00:10 and
        ' row 4 at 10:00:30, rows 4 and later are hidden.
        For i = count + 1 To DataGridView1.Rows.Count - 1
            If CDate(DataGridView1.Rows(i - 1).Cells("Dato").Value.ToString.Substring(0, 19)) < CDate(DataGridView1.Rows(i).Cells("Dato").Value.ToString.Substring(0, 19)).AddSeconds(-8) Then

                For j = i To DataGridView1.Rows.Count - 1
                    DataGridView1.Rows(j).Visible = False
                Next
                Exit For
            End If
        Next

        For I = count - 1 To 0 Step -1
            If CDate(DataGridView1.Rows(I + 1).Cells("Dato").Value.ToString.Substring(0, 19)) > CDate(DataGridView1.Rows(I).Cells("Dato").Value.ToString.Substring(0, 19)).AddSeconds(8) Then
                For J = I To 0 Step -1
                    DataGridView1.Rows(J).Visible = False
                Next
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' This is the only place where the burst colours are applied, and only after every row has
    ''' been made visible.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        For i = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Visible = True
        Next
        ColorDatagridview()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Disposing closes the form and releases it together with its grid and dsstat.
        Me.Dispose()
    End Sub
End Class
