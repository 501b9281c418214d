' Drives the type filter and the hover tooltips of this form's grid. Udfyldtyper loads the plan's
' types into TypeListBox1, and a mouse-up on that list hides every grid row whose header tag names
' none of the checked type ids. The CheckBox1 routine shows all rows again. The type panel opens
' from Typebox and closes through a one-shot timer that checks where the mouse is when it fires.
' Mouse movement over the grid sets tooltips keyed by row and area; in Saldi mode GetLogSaldi
' builds them from a row's balance log.
Imports System.Net.Mail
Imports Independentsoft.Exchange
Imports System.Drawing.Printing
Imports System.Linq.Expressions
Imports NORNETIX.ParameterGrouddata

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Public Sub Udfyldtyper()
        Dim da As SqlClient.SqlDataAdapter
        ' The Del <> 'True' condition drops deleted types, and ordering by Type gives the list its
        ' display order.
        Dim sqlstreng As String = "select * from Ugeplan_Typer where Aplan = @Aplan and Lnogle = @Lnogle " & " and Del <> 'True' " & " order by Type"
        da = New SqlClient.SqlDataAdapter(sqlstreng, DatoHelper.conn(0))
        ' Concatenating with "" passes Plannr and Lokalnogle as strings, and a Nothing value
        ' becomes an empty string instead of a null parameter.
        da.SelectCommand.Parameters.AddWithValue("@Aplan", "" & Plannr)
        da.SelectCommand.Parameters.AddWithValue("@Lnogle", "" & Lokalnogle)
        Dim ds As New DataSet
        da.Fill(ds, "Koder")
        ' Type is shown and Id11 is the value, so TypeListBox1.SelectedValue later yields the Id11
        ' that the row filter looks for in each row header tag.
        With TypeListBox1
            .DataSource = ds.Tables("Koder")
            .DisplayMember = "Type"
            .ValueMember = "Id11"
        End With

        If TypeListBox1.Items.Count = 0 Then
            Typebox.Visible = False
            If pillTyper IsNot Nothing Then
                pillTyper.Visible = False
            End If
        Else
            Typebox.Visible = True
            If pillTyper IsNot Nothing Then
                ' praktisk om du også vil differentiere skjult/synlig pillTyper
                pillTyper.Visible = (FunktionCheckBox.Checked AndAlso RadioButtonAktiviteter.Checked)
            End If
        End If

        ' Unchecks any item left checked, moving SelectedIndex to each one first, the same pattern
        ' the CheckBox1 routine uses.
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = i
                TypeListBox1.SetItemChecked(i, False)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Opens the type panel only when no pillTyper exists. The list box fills the 156 px panel
    ''' below its own top minus 5 px; for example, a list top of 20 gives a height of 131.
    ''' </summary>
    Private Sub PictureBox7_Click() Handles CheckBox1.MouseEnter, TypeListBox1.MouseEnter, Typebox.MouseClick
        If pillTyper Is Nothing Then
            TypePanel.Visible = True
            TypePanel.Height = 156
            TypeListBox1.Height = TypePanel.Height - TypeListBox1.Top - 5
            TypePanel.Top = Typebox.Top
            TypePanel.Left = Typebox.Left
            TypePanel.BringToFront()
        End If
    End Sub

    Private Sub DataGridView1_Mouse1(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseMove
        ' While the left button is held no tooltip work is done, so dragging does not keep
        ' resetting tooltips.
        If e.Button = MouseButtons.Left Then Exit Sub
        Dim PPos As Point = DataGridView1.PointToClient(System.Windows.Forms.Cursor.Position)
        Dim hit As DataGridView.HitTestInfo = DataGridView1.HitTest(PPos.X, PPos.Y)
        ' Rows with an empty header tooltip get no tooltip at all, even over their cells.
        If hit.RowIndex > -1 AndAlso DataGridView1.Rows(hit.RowIndex).HeaderCell.ToolTipText <> "" Then
            ToolTip4.AutoPopDelay = 30000
            ToolTip4.InitialDelay = 1
            ToolTip4.ReshowDelay = 1
            ToolTip4.ShowAlways = True
            If hit.ColumnIndex > -1 Then
                ' ShowToolTip holds the last "row-area" key, and SetToolTip runs only when that
                ' key changes, so moving inside one cell does not reset the tooltip; moving from
                ' cell 3,2 to 3,5 changes the key from "3-2" to "3-5".
                If ShowToolTip <> hit.RowIndex & "-" & hit.ColumnIndex Then ToolTip4.SetToolTip(DataGridView1, DataGridView1.Rows(hit.RowIndex).Cells(hit.ColumnIndex).ToolTipText)
                ShowToolTip = hit.RowIndex & "-" & hit.ColumnIndex
                ' Leaving here means the header-area branches below run only when the pointer is
                ' outside any column (ColumnIndex -1).
                Exit Sub
            End If
            ' Hvis Norm.
            If PPos.X < 170 Then
                If ShowToolTip <> hit.RowIndex & "-Norm" Then ToolTip4.SetToolTip(sender, DataGridView1.Rows(hit.RowIndex).HeaderCell.ToolTipText)
                ShowToolTip = hit.RowIndex & "-Norm"
            End If


            ' Hvis SHF
            If ShowOptalSaldi = "Optal" AndAlso ((PPos.X >= 210) AndAlso PPos.X < 290) Then
                If ShowToolTip <> hit.RowIndex & "-SHF" Then
                    Dim ren As New Norm.ReturnStruct
                    ' Each row's DefaultCellStyle.Tag must hold a Norm.ReturnStruct, because it is
                    ' assigned straight to one here and in the Saldi branches.
                    ren = DataGridView1.Rows(hit.RowIndex).DefaultCellStyle.Tag
                    ToolTip4.SetToolTip(sender, ren.SHF)
                End If
                ShowToolTip = hit.RowIndex & "-SHF"
            End If


            If ShowOptalSaldi = "Saldi" Then
                Dim mplus As Integer = 0
                ' With VisArbejdstider unchecked, mplus -1 makes the Saldi branches read the
                ' struct of the row below the hovered one (hit.RowIndex + 1). The guard exits on
                ' the last row so that index stays in range.
                If Not VisArbejdstider.Checked Then
                    mplus = -1
                    If hit.RowIndex + 1 >= DataGridView1.Rows.Count Then Exit Sub
                End If
                ' Hvis Afsp
                If PPos.X >= 170 AndAlso PPos.X < 240 Then
                    ' Unlike the other bands, the Afsp text is built on every move, before the key
                    ' check.
                    Dim r As Norm.ReturnStruct = DataGridView1.Rows(hit.RowIndex - mplus).DefaultCellStyle.Tag
                    Dim ToolTipText As String = GetLogSaldi(r, "Afsp")
                    If ShowToolTip <> hit.RowIndex & "-Afsp" Then ToolTip4.SetToolTip(sender, ToolTipText)
                    ShowToolTip = hit.RowIndex & "-Afsp"
                End If
                ' Hvis Omsorgsdage
                If PPos.X >= 240 AndAlso PPos.X < 300 Then
                    If ShowToolTip <> hit.RowIndex & "-Omsg" Then
                        Dim r As Norm.ReturnStruct = DataGridView1.Rows(hit.RowIndex - mplus).DefaultCellStyle.Tag
                        Dim ToolTipText As String = GetLogSaldi(r, "Omsg")
                        ' An empty log text leaves the previous tooltip in place, but the key is
                        ' still updated, so that text is not retried until the pointer leaves the
                        ' band.
                        If ToolTipText <> "" Then ToolTip4.SetToolTip(sender, ToolTipText)
                        ShowToolTip = hit.RowIndex & "-Omsg"
                    End If
                End If
                ' Hvis Senior
                If PPos.X >= 300 AndAlso PPos.X < 360 Then
                    If ShowToolTip <> hit.RowIndex & "-Senior" Then
                        Dim r As Norm.ReturnStruct = DataGridView1.Rows(hit.RowIndex - mplus).DefaultCellStyle.Tag
                        Dim ToolTipText As String = GetLogSaldi(r, "Senior")
                        If ToolTipText <> "" Then ToolTip4.SetToolTip(sender, ToolTipText)
                        ShowToolTip = hit.RowIndex & "-Senior"
                    End If
                End If
                ' Hvis 6 Ferie.
                If PPos.X >= 360 AndAlso PPos.X < 520 Then
                    If ShowToolTip <> hit.RowIndex & "-6Ferie" Then
                        Dim r As Norm.ReturnStruct = DataGridView1.Rows(hit.RowIndex - mplus).DefaultCellStyle.Tag
                        Dim ToolTipText As String = GetLogSaldi(r, "6Ferie")
                        If ToolTipText <> "" Then ToolTip4.SetToolTip(sender, ToolTipText)
                        ShowToolTip = hit.RowIndex & "-6Ferie"
                    End If
                End If
                ' Hvis Normtype-totaler
                If PPos.X >= 680 Then
                    ToolTip4.SetToolTip(sender, "")
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Builds the tooltip text for one balance type from the person's "¤"-separated log. Entry 1 is
    ''' a date passed to datetodato, and later entries are "kind|date|value" with an optional fourth
    ''' category field, with values in thousandths. An unmatched type or a Nothing log returns "".
    ''' </summary>
    Function GetLogSaldi(PersonVariable As Norm.ReturnStruct, SaldiType As String)
        Dim nysaldo As String = ""
        Dim SaldoLog As String = ""
        Dim opgors As String = ""
        If SaldiType = "Afsp" Then
            SaldoLog = PersonVariable.AfspLog
            opgors = "Afspadsering"
        End If
        If SaldiType = "Omsg" Then
            SaldoLog = PersonVariable.OmsgLog
            opgors = "Omsorgsdage"
        End If

        If SaldiType = "Senior" Then
            SaldoLog = PersonVariable.SeniorLog
            opgors = "Seniordage"
        End If
        If SaldiType = "Ferie" Then
            SaldoLog = PersonVariable.FerieLog
            opgors = "Ferie"
        End If
        If SaldiType = "6Ferie" Then
            SaldoLog = PersonVariable.Ferie6ugeLog
            opgors = "Ferie 6. uge"
        End If



        Dim transf As Integer = 0
        If SaldoLog IsNot Nothing Then
            Dim SaldoLogListe = SaldoLog.Trim("¤").Split("¤")
            ' transf counts every entry, including the first two; at 20 or more, older entries are
            ' left out of the listing further down.
            transf = SaldoLogListe.Length

            ' Merges neighbouring three-field entries that share a date. For example, "+500" and
            ' "200" give 500 + -200 = 300, written "+300,00" under a comma-decimal culture. The
            ' second entry is blanked so every later loop skips it.
            For i As Integer = 2 To SaldoLogListe.Length - 2
                Dim d1() As String = SaldoLogListe(i).Split("|")
                Dim d2() As String = SaldoLogListe(i + 1).Split("|")
                If d1.Length = 3 AndAlso d2.Length = 3 AndAlso d1(1) = d2(1) Then
                    Dim v1 As Double = SignedLogValue(d1(2))
                    Dim v2 As Double = SignedLogValue(d2(2))
                    Dim d1d2 As String = d1(0) & "|" & d1(1) & "|" & If(v1 + v2 > 0, "+", "") & FormatNumber(Math.Abs(v1 + v2), 2)
                    SaldoLogListe(i) = d1d2
                    SaldoLogListe(i + 1) = ""
                End If
            Next
            Dim llog As String = ""

            Dim Aflog As String = ""
            ' Needs more than three entries and no "Fejl" in entry 3; otherwise the whole text is
            ' entry 0.
            If SaldoLogListe.Length > 3 AndAlso InStr(SaldoLogListe(3), "Fejl") = 0 Then
                For j = 2 To SaldoLogListe.Length - 1
                    If SaldoLogListe(j) <> "" Then
                        Dim sh() As String = SaldoLogListe(j).Split("|")
                        ' Ordinary entries add only their date to llog for the listing. Transfer
                        ' entries add a line to the heading unless the amount is "0,00". Opg and
                        ' Krit entries produce the "Opgjort ... Saldo" line.
                        If sh(0) <> "Krit" AndAlso sh(0) <> "Opg" AndAlso sh(0) <> "TransfereFromFerie" AndAlso sh(0) <> "TransfereFrom6Ferie" Then
                            llog = llog & sh(1) & "¤"
                        ElseIf sh(0) = "TransfereFromFerie" OrElse sh(0) = "TransfereFrom6Ferie" Then
                            If SaldiType = "6Ferie" Then
                                If sh(1) <> "0,00" Then
                                    ' For 6Ferie a transfer is labelled as coming from Ferie, and
                                    ' for every other type as coming from 6.Ferie.
                                    opgors = opgors + "Overført fra Ferie: " + sh(1) & vbNewLine & vbNewLine
                                End If
                            Else
                                If sh(1) <> "0,00" Then
                                    opgors = opgors + "Overført fra 6.Ferie: " + sh(1) & vbNewLine & vbNewLine
                                End If
                            End If

                        Else
                            If SaldiType = "Ferie" OrElse SaldiType = "6Ferie" OrElse SaldiType = "Afsp" Then
                                Aflog = sh(2)
                                If SaldiType = "Afsp" Then
                                    ' The saldo is stored in thousandths, so 7500 shows as 7,50.
                                    opgors = opgors + "  Opgjort: " & DatoHelper.datetodato(SaldoLogListe(1), "") & " Saldo: " & FormatNumber(CDbl(Aflog) / 1000, 2)
                                    ' A Krit entry right after the Opg entry is printed on the
                                    ' same line, and j is advanced so the loop does not handle it
                                    ' again.
                                    If j + 1 <= SaldoLogListe.Length - 1 AndAlso InStr(SaldoLogListe(j + 1), "Krit") > 0 Then
                                        Dim sk() As String = SaldoLogListe(j + 1).Split("|")
                                        opgors = opgors + "  Krit: " & FormatNumber(CDbl(sk(1)) / 1000, 2)
                                        j = j + 1
                                    End If
                                    ' nysaldo is still empty at this point, so this only appends
                                    ' two line breaks.
                                    opgors = opgors & vbNewLine & vbNewLine + (nysaldo.Trim(vbCr).Trim(vbLf))
                                Else
                                    opgors = opgors + "  Opgjort: " & DatoHelper.datetodato(SaldoLogListe(1), "") & " Saldo: " & FormatNumber(CDbl(Aflog) / 1000, 2)
                                    If SaldiType = "Ferie" Then
                                        If PersonVariable.FerieOptjentLog <> "" Then
                                            Dim logtab() As String = PersonVariable.FerieOptjentLog.Trim("¤").Split("¤")
                                        End If
                                    End If
                                    opgors = opgors & vbNewLine & vbNewLine + (nysaldo.Trim(vbCr).Trim(vbLf))
                                End If
                            Else
                                Aflog = sh(2)
                                ' Omsg and Senior show the balance divided by 1000 without
                                ' two-decimal formatting, so 2500 shows as 2,5.
                                opgors = opgors + "  Opgjort: " & DatoHelper.datetodato(SaldoLogListe(1), "") & " Saldo: " & CDbl(Aflog) / 1000 & vbNewLine & vbNewLine
                            End If

                        End If
                    End If
                Next j
                ' The heading built so far becomes the start of the text, and the "Afholdt:" list
                ' follows.
                nysaldo = opgors & "Afholdt:" & vbNewLine
                Dim Llogtab() As String = llog.Trim("¤").Split("¤")
                ' After a string sort the last element is the greatest date string. Antalmd is the
                ' month distance from entry 1 to it: entry 1 in month 3 of year Y and a last date
                ' in month 11 of Y-1 give |3 - 11 + 12| = 4.
                Array.Sort(Llogtab)

                Dim Antalmd As Integer = Math.Abs(DatoHelper.datetodato(SaldoLogListe(1), "").Month - DatoHelper.datetodato(Llogtab(Llogtab.Length - 1), "").Month + 12 * (DatoHelper.datetodato(SaldoLogListe(1), "").Year - DatoHelper.datetodato(Llogtab(Llogtab.Length - 1), "").Year))
                Dim ncs() As SaldiOversigt
                If Llogtab(Llogtab.Length - 1) <> "" Then

                    ' ncs gets Antalmd + 5 month buckets, starting four months before the entry 1
                    ' date, so Antalmd 4 gives nine buckets. They are allocated only when the last
                    ' sorted date is non-empty.
                    ReDim ncs(0 To Antalmd + 4)
                    For m As Integer = 0 To Antalmd + 4
                        ncs(m).md =
                            DatoHelper.datetodato(SaldoLogListe(1), "") _
                            .AddMonths(m - 4).Month
                        ncs(m).aar =
                            DatoHelper.datetodato(SaldoLogListe(1), "") _
                            .AddMonths(m - 4).Year
                    Next
                End If

                For i = 0 To Llogtab.Length - 1
                    If Llogtab(i) <> "" Then

                        ' A date later than today, compared as strings through datotodate, puts a
                        ' "*" before its line. If a starred date adds no line, the next star
                        ' collapses onto it through the Replace.
                        If Llogtab(i) > DatoHelper.datotodate(Date.Now) Then
                            nysaldo = nysaldo + "*"
                        End If
                        nysaldo = nysaldo.Replace("**", "*")

                        Dim tekst2 As String = ""

                        ' Omsg never enters this search, so its tooltip lists no dates under
                        ' "Afholdt:".
                        If SaldiType = "Ferie" OrElse SaldiType = "6Ferie" OrElse SaldiType = "Senior" OrElse SaldiType = "Afsp" Then
                            For j As Integer = 2 To SaldoLogListe.Length - 1
                                ' The first remaining entry whose text contains the date is used.
                                If InStr(SaldoLogListe(j), Llogtab(i)) > 0 Then
                                    Dim alwrd() As String = SaldoLogListe(j).Split("|")

                                    If InStr(alwrd(2), "+-") > 0 Then
                                        alwrd(2) = alwrd(2).Replace("+-", "")
                                    End If
                                    ' Opg entries and entries with value "0" are always skipped.
                                    ' Other entries are shown when dated no earlier than two
                                    ' months before the date in the first grid column's Tag. Older
                                    ' ones are skipped only when the log had 20 or more entries.
                                    ' GoTo ge moves on to the next j.
                                    If Not (alwrd(0) <> "Opg" AndAlso alwrd(2) <> "0" AndAlso alwrd(1) >= DatoHelper.datotodate(DatoHelper.datetodato(DataGridView1.Columns(0).Tag, "").AddMonths(-2))) _
                                    AndAlso (alwrd(0) = "Opg" OrElse alwrd(2) = "0" OrElse transf >= 20) Then GoTo ge
                                    ' A value containing "+" is shown as an addition; any other
                                    ' value is shown with "-".
                                    If InStr(alwrd(2), "+") > 0 Then
                                        tekst2 = " / +" & FormatNumber(CDbl(alwrd(2)) / 1000, 2)
                                    Else
                                        tekst2 = " / -" & FormatNumber(CDbl(alwrd(2)) / 1000, 2)
                                    End If
                                    ' A fourth field names a category. The value, rounded to a
                                    ' multiple of 10, is added to that category's total in the
                                    ' bucket for the entry's month and year.
                                    If alwrd.Length = 4 Then
                                        tekst2 = tekst2 & " / " & alwrd(3)
                                        Dim oempomo As Integer = DatoHelper.datetodato(alwrd(1), "").Month
                                        Dim oemapaar As Integer = DatoHelper.datetodato(alwrd(1), "").Year
                                        For b = 0 To ncs.Length - 1
                                            If ncs(b).md = DatoHelper.datetodato(alwrd(1), "").Month AndAlso ncs(b).aar = DatoHelper.datetodato(alwrd(1), "").Year Then
                                                ' CInt rounds halves to even: 1234 becomes 1230, and
                                                ' 125 becomes 12.5, then 12, then 120.
                                                alwrd(2) = CInt(CDbl(alwrd(2)) / 10) * 10
                                                If alwrd(3) = "ovr opt" Then ncs(b).ovr_opt = ncs(b).ovr_opt + CDbl(alwrd(2))
                                                If alwrd(3) = "ovr afv" Then ncs(b).ovr_afv = ncs(b).ovr_afv + CDbl(alwrd(2))
                                                If alwrd(3) = "in_fri opt" Then ncs(b).infri_opt = ncs(b).infri_opt + CDbl(alwrd(2))
                                                If alwrd(3) = "in_fri afv" Then ncs(b).infri_afv = ncs(b).infri_afv + CDbl(alwrd(2))


                                                If alwrd(3) = "a/n opt" Then ncs(b).an_opt = ncs(b).an_opt + CDbl(alwrd(2))

                                                If alwrd(3) = "a/n afv" Then ncs(b).an_afv = ncs(b).an_afv + CDbl(alwrd(2))
                                                If alwrd(3) = "sh-tim opt" Then ncs(b).sh_opt = ncs(b).sh_opt + CDbl(alwrd(2))
                                                If alwrd(3) = "sh-tim afv" Then
                                                    ncs(b).sh_afv = ncs(b).sh_afv + CDbl(alwrd(2))
                                                    Exit For
                                                End If
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' Blanking the used entry means a later equal date matches the
                                    ' next entry containing it, not this one.
                                    SaldoLogListe(j) = ""
                                    Exit For

                                End If
ge:
                            Next j
                        End If

                        ' A line appears only when a matching entry passed the skip rules and set
                        ' tekst2.
                        If tekst2 <> "" Then nysaldo = nysaldo + DatoHelper.datetodato(Llogtab(i), "") & tekst2 + vbNewLine
                    End If
                Next i


                ' The "Planlagt:" header is inserted before the first star, which is the first
                ' future date, and the star stays in the text.
                Dim plantekst As Integer = nysaldo.IndexOf("*")
                If nysaldo.IndexOf("*") > -1 Then nysaldo = nysaldo.Insert(plantekst, vbNewLine & "Planlagt:" & vbNewLine)
            Else
                nysaldo = SaldoLogListe(0)
            End If
        End If

        Return nysaldo
    End Function

    ''' <summary>
    ''' A "+" marks a positive amount; anything else is negated, so "+500" gives 500 and "200" gives
    ''' -200.
    ''' </summary>
    Private Function SignedLogValue(v As String) As Double
        If InStr(v, "+") > 0 Then Return CDbl(v.Replace("+", ""))
        Return -CDbl(v)
    End Function
    ''' <summary>
    ''' Moving over the grid without the left button asks for the type panel to be hidden.
    ''' </summary>
    Private Sub Mouse_form(sender As Object, e As EventArgs) Handles DataGridView1.MouseMove
        If DirectCast(e, System.Windows.Forms.MouseEventArgs).Button <> MouseButtons.Left Then
            TypePanelHidde()
        End If
    End Sub

    ''' <summary>
    ''' No event is attached here; it requests the same delayed hide.
    ''' </summary>
    Private Sub Mouse_form_()
        TypePanelHidde()
    End Sub

    ''' <summary>
    ''' Hiding is deferred to the timer tick, which decides from where the mouse is at that moment.
    ''' </summary>
    Private Sub TypePanelHidde()
        If TypePanel.Visible Then
            _typePanelHideTimer.Start()
        End If
    End Sub

    Private Sub TypePanelHideTimer_Tick(sender As Object, e As EventArgs) Handles _typePanelHideTimer.Tick
        ' Stopping first makes each Start produce a single check.
        _typePanelHideTimer.Stop()

        If Not TypePanel.Visible Then Exit Sub

        Dim p = MousePosition

        ' The panel stays open while the pointer is within 5 px of a visible pillTyper.
        If pillTyper IsNot Nothing AndAlso pillTyper.Visible Then
            Dim r = pillTyper.RectangleToScreen(pillTyper.ClientRectangle)
            r.Inflate(5, 5)
            If r.Contains(p) Then Return
        End If


        ' The keep zone is the panel inflated by 10 px and extended 40 px upward. A panel at
        ' screen top 100 and 156 px high gives a zone from y 50 to y 266.
        Dim rp = TypePanel.RectangleToScreen(TypePanel.ClientRectangle)
        rp.Inflate(10, 10)
        Dim Rtype = New Rectangle(rp.X, rp.Y - 40, rp.Width, rp.Height + 40)
        If Rtype.Contains(p) = False Then
            TypePanel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows every row, marks CheckBox1 and unchecks every type.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1() Handles CheckBox1.MouseUp
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Visible = True
        Next
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                TypeListBox1.SelectedIndex = i
                TypeListBox1.SetItemChecked(i, False)
            End If
        Next
        DataGridView1.Refresh()
    End Sub
    Private Sub TypeListBox1_SelectedIndexChanged() Handles TypeListBox1.MouseUp
        Dim findfrrow As Integer
        ' The list is hidden while the loop moves SelectedIndex through the checked items, and
        ' shown again afterwards.
        TypeListBox1.Visible = False
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim foundt As Boolean = False
            For x As Integer = 0 To TypeListBox1.Items.Count - 1

                If TypeListBox1.GetItemCheckState(x) = CheckState.Checked Then
                    TypeListBox1.SelectedIndex = x
                    InStr(DataGridView1.Rows(i).HeaderCell.Tag.ToString, Plannr & "|" & TypeListBox1.SelectedValue & "|")

                    ' The header Tag's fourth field is a comma list of type ids. Wrapping both
                    ' sides in commas matches whole ids only, so id 1 does not match 12.
                    Dim txa() As String = DataGridView1.Rows(i).HeaderCell.Tag.ToString.Split("|")
                    If txa.Length >= 4 Then
                        If InStr("," & txa(3) & ",", "," & TypeListBox1.SelectedValue & ",") > 0 Then
                            foundt = True

                            Exit For
                        End If
                    End If

                End If
            Next
            ' A row stays visible when any checked type matches it.
            If foundt Then
                DataGridView1.Rows(i).Visible = True
            Else
                DataGridView1.Rows(i).Visible = False
            End If
        Next

        TypeListBox1.Visible = True

        ' CheckBox1 ends checked only when no type is checked. In that case the show-all routine
        ' restores the rows, which the loop above hid because nothing matched.
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                CheckBox1.Checked = False
                Exit For
            End If
        Next
        If CheckBox1.Checked Then
            CheckBox1_CheckedChanged_1()
        End If
        ' Selects the first cell of the top displayed row; the index is -1 when no row is
        ' displayed.
        findfrrow = DataGridView1.FirstDisplayedScrollingRowIndex
        If findfrrow > -1 Then
            DataGridView1.Rows(findfrrow).Cells(0).Selected = True
        End If
        DataGridView1.Refresh()
    End Sub
End Class
