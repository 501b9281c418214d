' Turns a person's encoded balance log into a readable summary text and drives the hover, filter
' and reload behaviour of the plan grid. GetLogSaldi picks one log string by balance type, merges
' neighbouring entries that share a date, and writes a header with the settled balance followed by
' a date-sorted "Afholdt" list, with future dates moved under a "Planlagt" heading. The grid
' handlers share DataGridView1, TypeListBox1, CheckBox1 and PanelFOF. The type filter hides rows
' whose header tag lacks every checked type, and the cell hover reads ForesporgselParameter and
' CommentParameter to fill PanelFOF for the row and text line under the mouse.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class Lon
    Inherits System.Windows.Forms.Form

    Public WithEvents DataGridView2 As DataGridView
    ''' <summary>
    ''' Hover popup for a grid cell; its Tag holds "row|id" of the shown request or comment, or ""
    ''' while hidden.
    ''' </summary>
    Public WithEvents PanelFOF As Panel

    ''' <summary>
    ''' Builds the balance text for one of "Afsp", "Omsg", "Senior", "Ferie" or "6Ferie". Any other
    ''' type leaves the log Nothing, so the result is "". The return type is undeclared, so the
    ''' String comes back as Object.
    ''' </summary>
    Public Function GetLogSaldi(PersonVariable As Norm.ReturnStruct, SaldiType As String)
        Dim Saldi As String = ""
        Dim SaldiLog As String = ""
        Dim SaldiSign As String = ""
        If SaldiType = "Afsp" Then
            SaldiLog = PersonVariable.AfspLog
            SaldiSign = "Afspadsering"
        End If
        If SaldiType = "Omsg" Then
            SaldiLog = PersonVariable.OmsgLog
            SaldiSign = "Omsorgsdage"
        End If
        If SaldiType = "Senior" Then
            SaldiLog = PersonVariable.SeniorLog
            SaldiSign = "Seniordage"
        End If
        If SaldiType = "Ferie" Then
            SaldiLog = PersonVariable.FerieLog
            SaldiSign = "Ferie"
        End If
        If SaldiType = "6Ferie" Then
            SaldiLog = PersonVariable.Ferie6ugeLog
            SaldiSign = "Ferie 6. uge"
        End If
        ' The log is "¤"-separated: element 0 is a fallback message, element 1 the settlement
        ' date, and from element 2 on come "type|date|amount" entries.
        If Not SaldiLog Is Nothing Then
            Dim values = SaldiLog.Trim(New Char() {"¤"c}).Split("¤")

            ' sammenlægger ens elementer der ligger ved siden af hinanden
            For i = 2 To values.Length - 2
                ' Only pairs are merged: once values(i + 1) is blanked, the next pass splits ""
                ' into one part and skips it, so three equal dates in a row leave the third
                ' unmerged.
                Dim parts = values(i).Split("|")
                Dim parts_next = values(i + 1).Split("|")
                If parts.Length = 3 AndAlso parts_next.Length = 3 AndAlso parts(1) = parts_next(1) Then
                    ' An amount without a leading "+" has its parsed sign flipped, so "+2" and
                    ' "+3" give 5, written back as "+5" with two decimals.
                    Dim val = If(parts(2).StartsWith("+"), 1, -1) * CDbl(parts(2))
                    Dim val_next = If(parts_next(2).StartsWith("+"), 1, -1) * CDbl(parts_next(2))
                    Dim newval = parts(0) & "|" & parts(1) & "|" & If(val + val_next > 0, "+", "") & FormatNumber(Math.Abs(val + val_next), 2)
                    values(i) = newval
                    values(i + 1) = ""
                End If
            Next

            Dim afholdt_liste As String = ""
            Dim opgj_sum_antal As String = ""
            ' Fewer than four elements, or a fourth element containing "Fejl", makes the function
            ' return element 0 unchanged.
            If values.Length > 3 AndAlso InStr(values(3), "Fejl") = 0 Then
                For i = 2 To values.Length - 1
                    If values(i) <> "" Then
                        Dim subparts = values(i).Split("|")
                        ' Entries other than Krit, Opg and the two transfer kinds are withdrawals:
                        ' their date field feeds the "Afholdt" list.
                        If subparts(0) <> "Krit" AndAlso subparts(0) <> "Opg" AndAlso Not (subparts(0) = "TransfereFromFerie") AndAlso Not (subparts(0) = "TransfereFrom6Ferie") Then
                            afholdt_liste = afholdt_liste & subparts(1) & "¤"
                        ElseIf subparts(0) = "TransfereFromFerie" OrElse subparts(0) = "TransfereFrom6Ferie" Then
                            ' Transfereret fra Ferie til 6.ferie
                            If SaldiType = "6Ferie" Then
                                ' The transfer amount is compared to the text "0,00", so a zero
                                ' written any other way is still shown.
                                If subparts(1) <> "0,00" Then
                                    SaldiSign = SaldiSign & "Overført fra Ferie: " & subparts(1) & ControlChars.NewLine & ControlChars.NewLine
                                End If
                            Else
                                If subparts(1) <> "0,00" Then
                                    SaldiSign = SaldiSign & "Overført fra 6.Ferie: " & subparts(1) & ControlChars.NewLine & ControlChars.NewLine
                                End If
                            End If
                        ElseIf SaldiType = "Ferie" OrElse SaldiType = "6Ferie" OrElse SaldiType = "Afsp" Then
                            ' Opg and Krit entries hold the balance in thousandths, so 12500 is
                            ' shown as 12,50.
                            opgj_sum_antal = subparts(2)
                            If SaldiType = "Afsp" Then
                                SaldiSign = SaldiSign & "  Opgjort: " & DatoHelper.datetodato(values(1), "") & " Saldo: " & FormatNumber(CDbl(opgj_sum_antal) / 1000, 2)
                                ' Vis Afsp max judat belob:
                                If i + 1 <= values.Length - 1 AndAlso InStr(values(i + 1), "Krit") > 0 Then
                                    ' For Afsp, a Krit entry right after the settlement is shown
                                    ' on the same line and then skipped by advancing the loop
                                    ' counter.
                                    Dim krit = values(i + 1).Split("|")
                                    SaldiSign = SaldiSign & "  Krit: " & FormatNumber(CDbl(krit(1)) / 1000, 2)
                                    i = i + 1
                                End If
                                SaldiSign = SaldiSign & ControlChars.NewLine & ControlChars.NewLine & Saldi.Trim(New Char() {ControlChars.Cr}).Trim(New Char() {ControlChars.Lf})
                            Else
                                SaldiSign = SaldiSign & "  Opgjort: " & DatoHelper.datetodato(values(1), "") & " Saldo: " & FormatNumber(CDbl(opgj_sum_antal) / 1000, 2)
                                If SaldiType = "Ferie" AndAlso PersonVariable.FerieOptjentLog <> "" Then
                                    Dim couny_values = PersonVariable.FerieOptjentLog.Trim(New Char() {"¤"c}).Split("¤")
                                End If
                                SaldiSign = SaldiSign & ControlChars.NewLine & ControlChars.NewLine & Saldi.Trim(New Char() {ControlChars.Cr}).Trim(New Char() {ControlChars.Lf})
                            End If
                        Else
                            ' Omsg and Senior balances are divided by 1000 but printed without
                            ' fixed decimals.
                            opgj_sum_antal = subparts(2)
                            SaldiSign = SaldiSign & "  Opgjort: " & DatoHelper.datetodato(values(1), "") & " Saldo: " & CDbl(opgj_sum_antal) / 1000 & ControlChars.NewLine & ControlChars.NewLine
                        End If
                    End If
                Next

                Saldi = SaldiSign & "Afholdt:" & ControlChars.NewLine

                ' The dates are sorted as text, so the last element is the latest date only when
                ' the text order matches date order. An empty list becomes one "" element.
                Dim afholdt_dato_liste = afholdt_liste.Trim(New Char() {"¤"c}).Split("¤")
                Array.Sort(afholdt_dato_liste)

                Dim mdmax As Integer = DatoHelper.datetodato(values(1), "").Month - DatoHelper.datetodato(afholdt_dato_liste(afholdt_dato_liste.Length - 1), "").Month
                Dim mdolds As Integer = 12 * (DatoHelper.datetodato(values(1), "").Year - DatoHelper.datetodato(afholdt_dato_liste(afholdt_dato_liste.Length - 1), "").Year)
                ' Months between the settlement date and the latest withdrawal. For example, a
                ' settlement in month 3 and a latest date in month 6 of the next year give 3 + 12
                ' = 15.
                Dim mdolda As Integer = Math.Abs(mdmax + mdolds)
                Dim saldi_ovs() As SaldiOversigt
                If afholdt_dato_liste(afholdt_dato_liste.Length - 1) <> "" Then
                    ' One slot per month, from four months before the settlement up to mdolda
                    ' months after it. With mdolda = 15 that is 20 slots.
                    ReDim saldi_ovs(mdolda + 4)
                    For u As Integer = 0 To (mdolda + 4)
                        saldi_ovs(u).md = DatoHelper.datetodato(values(1), "").AddMonths(u - 4).Month
                        saldi_ovs(u).aar = DatoHelper.datetodato(values(1), "").AddMonths(u - 4).Year
                    Next
                End If

                For i = 0 To afholdt_dato_liste.Length - 1
                    If afholdt_dato_liste(i) <> "" Then
                        ' Future dates are marked with "*" by comparing date strings. The collapse
                        ' of "**" keeps one marker when consecutive future dates add no line.
                        If afholdt_dato_liste(i) > DatoHelper.datotodate(Date.Now) Then
                            Saldi = Saldi & "*"
                        End If
                        Saldi = Saldi.Replace("**", "*")
                        Dim Sub_Saldi As String = ""
                        ' Omsg withdrawals get no amount lookup, so no line is written for them.
                        If SaldiType = "Ferie" OrElse SaldiType = "6Ferie" OrElse SaldiType = "Senior" OrElse SaldiType = "Afsp" Then
                            For j As Integer = 2 To values.Length - 1
                                ' Uses a substring match, so the first remaining entry whose text
                                ' contains the date is taken.
                                If InStr(values(j), afholdt_dato_liste(i)) > 0 Then
                                    Dim subs = values(j).Split("|")
                                    If InStr(subs(2), "+-") > 0 Then
                                        subs(2) = subs(2).Replace("+-", "")
                                    End If

                                    ' Opg entries and zero amounts are not consumed, so the search
                                    ' goes on to later entries with the same date.
                                    If subs(0) <> "Opg" AndAlso subs(2) <> "0" Then
                                        If InStr(subs(2), "+") > 0 Then
                                            Sub_Saldi = " / +" & FormatNumber(subs(2) / 1000, 2)
                                        Else
                                            Sub_Saldi = " / -" & FormatNumber(subs(2) / 1000, 2)
                                        End If

                                        ' Hvis pr. dags dato: Vis Seniordage optjeningens subsaldo:
                                        If subs.Length = 4 Then
                                            Sub_Saldi = Sub_Saldi & " / " & subs(3)

                                            Dim measnr As Integer = DatoHelper.datetodato(subs(1), "").Month
                                            Dim aar As Integer = DatoHelper.datetodato(subs(1), "").Year
                                            For n As Integer = 0 To saldi_ovs.Length - 1
                                                If saldi_ovs(n).md = DatoHelper.datetodato(subs(1), "").Month AndAlso saldi_ovs(n).aar = DatoHelper.datetodato(subs(1), "").Year Then
                                                    ' Rounds to whole tens with CInt's banker's
                                                    ' rounding: 1234 becomes 1230 and 1235 becomes 1240.
                                                    subs(2) = (CInt(subs(2) / 10)) * 10
                                                    If subs(3) = "ovr opt" Then saldi_ovs(n).ovr_opt += subs(2)
                                                    If subs(3) = "ovr afv" Then saldi_ovs(n).ovr_afv += subs(2)
                                                    If subs(3) = "in_fri opt" Then saldi_ovs(n).infri_opt += subs(2)
                                                    If subs(3) = "in_fri afv" Then saldi_ovs(n).infri_afv += subs(2)
                                                    If subs(3) = "a/n opt" Then saldi_ovs(n).an_opt += subs(2)
                                                    If subs(3) = "a/n afv" Then saldi_ovs(n).an_afv += subs(2)
                                                    If subs(3) = "sh-tim opt" Then saldi_ovs(n).sh_opt += subs(2)
                                                    If subs(3) = "sh-tim afv" Then
                                                        saldi_ovs(n).sh_afv += subs(2)
                                                    End If
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' Blanking the used entry makes a repeated date in the
                                        ' list pick the next matching entry instead of the same
                                        ' one.
                                        values(j) = ""
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If Sub_Saldi <> "" Then
                            Saldi = Saldi & DatoHelper.datetodato(afholdt_dato_liste(i), "") & Sub_Saldi & ControlChars.NewLine
                        End If
                    End If
                Next

                ' The "Planlagt" heading goes before the first future marker, which is the
                ' earliest future date in sort order.
                Dim place As Integer = Saldi.IndexOf("*")
                If Saldi.IndexOf("*") > -1 Then
                    Saldi = Saldi.Insert(place, ControlChars.NewLine & "Planlagt:" & ControlChars.NewLine)
                End If

            Else
                ' Fallback when the log holds no usable entries, or holds an error.
                Saldi = values(0)
            End If
        End If

        Return Saldi
    End Function

    ''' <summary>
    ''' Any mouse button other than left may hide the type panel; the cast assumes the event carries
    ''' MouseEventArgs.
    ''' </summary>
    Private Sub Mouse_form(sender As Object, e As EventArgs)
        If CType(e, MouseEventArgs).Button <> MouseButtons.Left Then
            TypePanelHidde()
        End If
    End Sub
    Private Sub Mouse_form_() Handles Me.MouseMove
        TypePanelHidde()
    End Sub

    Private Sub TypePanelHidde()
        If TypePanel.Visible Then
            ' Mouse position in the panel parent's coordinates, so it can be compared with the
            ' panel's Left and Top.
            Dim x As Integer = TypePanel.Parent.PointToClient(MousePosition).X
            Dim y As Integer = TypePanel.Parent.PointToClient(MousePosition).Y

            ' Tjek om musen er uden for panelets grænser
            If ((x < TypePanel.Left) OrElse (x > TypePanel.Left + TypePanel.Width) OrElse (y < TypePanel.Top) OrElse (y > TypePanel.Top + TypePanel.Height)) Then
                TypePanel.Visible = False ' Skjul panelet
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the type filter: shows every row, checks CheckBox1 and unchecks every checked type.
    ''' Each item is selected before it is unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged_1()
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(r).Visible = True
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

    ''' <summary>
    ''' Shows only rows that match at least one checked type; if none is checked, the filter is
    ''' reset. The list box is hidden while rows are scanned.
    ''' </summary>
    Private Sub TypeListBox1_SelectedIndexChanged()
        TypeListBox1.Visible = False
        For r As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim typematch_ As Boolean = False
            For i As Integer = 0 To TypeListBox1.Items.Count - 1
                If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                    TypeListBox1.SelectedIndex = i
                    InStr(DataGridView1.Rows(r).HeaderCell.Tag.ToString, Plannr & "|" & TypeListBox1.SelectedValue & "|")
                    Dim tags_ = DataGridView1.Rows(r).HeaderCell.Tag.ToString.Split("|")
                    ' The fourth "|" field of the header tag is a comma list. Padding both sides
                    ' with commas means type "A" matches "A,B" but not "AB,C".
                    If tags_.Length >= 4 AndAlso InStr("," & tags_(3) & ",", "," & TypeListBox1.SelectedValue & ",") > 0 Then
                        typematch_ = True
                        Exit For
                    End If
                End If
            Next
            If typematch_ = True Then
                DataGridView1.Rows(r).Visible = True
            Else
                DataGridView1.Rows(r).Visible = False
            End If
        Next
        TypeListBox1.Visible = True

        ' CheckBox1 ends up checked exactly when no type is checked.
        CheckBox1.Checked = True
        For i As Integer = 0 To TypeListBox1.Items.Count - 1
            If TypeListBox1.GetItemCheckState(i) = CheckState.Checked Then
                CheckBox1.Checked = False
                Exit For
            End If
        Next
        If CheckBox1.Checked = True Then
            CheckBox1_CheckedChanged_1()
        End If

        ' Selects the first visible row's first cell after rows were hidden or shown.
        Dim f_r As Integer = DataGridView1.FirstDisplayedScrollingRowIndex
        If f_r > -1 Then
            DataGridView1.Rows(f_r).Cells(0).Selected = True
        End If
        DataGridView1.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the request or comment that sits on the hovered text line of a cell. It only runs
    ''' without a left-button drag, while FunktionCheckBox is off, and only for users whose Super
    ''' string lists this plan as "-Plannr-" or "-Plannr(".
    ''' </summary>
    Private Sub DataGridView1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        If e.Button <> MouseButtons.Left AndAlso Not FunktionCheckBox.Checked Then
            Try
                If Plan_funk.Logon_user IsNot Nothing AndAlso InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "-") > 0 OrElse Plan_funk.Logon_user IsNot Nothing AndAlso InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "(") > 0 Then
                    If e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso ForesporgselParameter.Length > 420 AndAlso ForesporgselParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing OrElse e.RowIndex > -1 AndAlso e.ColumnIndex > -1 AndAlso CommentParameter.Length > 0 AndAlso CommentParameter(e.RowIndex, e.ColumnIndex, 0, 0) IsNot Nothing Then
                        Dim antal As Double = Int(e.Y / 11)
                        If ForesporgselParameter(e.RowIndex, e.ColumnIndex, antal, 0) IsNot Nothing Then
                            Label4.Text = ForesporgselParameter(e.RowIndex, e.ColumnIndex, antal, 1)
                            TextBox2.Text = ForesporgselParameter(e.RowIndex, e.ColumnIndex, antal, 3)
                            Dim points As Point
                            points = New Point
                            points = PointToClient(MousePosition())
                            PanelFOF.Top = points.Y + 10
                            PanelFOF.Left = points.X
                            PanelFOF.Visible = True
                            PanelFOF.Refresh()
                            PanelFOF.Tag = e.RowIndex & "|" & ForesporgselParameter(e.RowIndex, e.ColumnIndex, antal, 0)
                            Me.Cursor = Cursors.Hand
                        Else
                            Dim antal_ As Integer = 0
                            For d As Integer = 0 To 20
                                If ForesporgselParameter(e.RowIndex, e.ColumnIndex, d, 0) Is Nothing Then
                                    If d = 0 Then
                                        Exit For
                                    End If
                                    antal_ = d
                                    Exit For
                                End If
                            Next
                            If CommentParameter(e.RowIndex, e.ColumnIndex, antal - antal_, 0) IsNot Nothing Then
                                Label4.Text = CommentParameter(e.RowIndex, e.ColumnIndex, antal - antal_, 1)
                                TextBox2.Text = CommentParameter(e.RowIndex, e.ColumnIndex, antal - antal_, 3)
                                Dim points As Point
                                points = New Point
                                points = PointToClient(MousePosition())
                                PanelFOF.Top = points.Y + 10
                                PanelFOF.Left = points.X
                                PanelFOF.Visible = True
                                PanelFOF.Refresh()
                                PanelFOF.Tag = e.RowIndex & "|" & CommentParameter(e.RowIndex, e.ColumnIndex, antal - antal_, 0)
                                Me.Cursor = Cursors.Hand
                            Else
                                ' Hides the popup when the line under the mouse holds neither a
                                ' request nor a comment.
                                PanelFOF.Visible = False
                                PanelFOF.Tag = ""
                                Me.Cursor = Cursors.Default
                            End If
                        End If
                    ElseIf PanelFOF.Visible = True Then
                        PanelFOF.Visible = False
                        PanelFOF.Tag = ""
                        Me.Cursor = Cursors.Default
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' MD hides Panel3 when checked, and the plan is reloaded only once the grid has columns.
    ''' </summary>
    Private Sub MD_CheckedChanged(sender As Object, e As EventArgs)
        If MD.Checked Then
            Panel3.Visible = False
        Else
            Panel3.Visible = True
        End If

        If DataGridView1.ColumnCount > 0 Then
            If FunktionCheckBox.Checked Then
                Maanedsplan_Load()
            Else
                Plan_new_Oversigt_Load(True, 0, False, True)
            End If
        End If
    End Sub

    Private Sub MonthCalendar1__mouseleave(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub DataGridView1_RowHeadersWidthChanged(sender As Object, e As EventArgs)

        ' Keeps DataGridView2's row header as wide as DataGridView1's, so its cells start at the
        ' same horizontal offset.
        DataGridView2.RowHeadersWidth = DataGridView1.RowHeadersWidth
    End Sub

End Class
