' Adds per-day comment rows and request (forespørgsel) rows under employee rows in the AutoStart
' schedule grid, along with hover panels and double-click editors for them. LoadComments and
' LoadForesporgsler query the plan's records for the visible date window. They spread each record
' into _commentData or _foresporgselData under keys of the form 'employeeId|yyyyMMdd', one entry
' per covered day. AdjustRowHeightsForComments then removes all extra rows and reinserts a 'C|id'
' row and/or an 'F|id' row after each employee with at least one record, sized at 12 pixels per
' record, so both loads must run before it. Throughout, a grid column index is treated as a day
' offset from _dgvStartDate, which is how hover and double-click turn a cell back into the same
' key. Shift-code tooltips on employee cells are built separately from each employee's
' ScheduleTooltip map.
Imports System.Data.SqlClient

Partial Public Class AutoStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Height every employee row is reset to before extra rows are rebuilt; the request editor also
    ''' uses it as a 30-pixel horizontal offset.
    ''' </summary>
    Public Const BASE_ROW_HEIGHT As Integer = 30
    ''' <summary>
    ''' One floating panel is shared by comment hovers and request hovers; it is created lazily by
    ''' CreateCommentTooltipPanel and afterwards only resized, moved, shown and hidden.
    ''' </summary>
    Private _commentTooltipPanel As Panel
    ''' <summary>
    ''' The label shows the comment author or the joined request Art values, and the text box below
    ''' holds one line per record.
    ''' </summary>
    Private _commentTooltipLabel As Label
    Private _commentTooltipTextBox As TextBox

    ''' <summary>
    ''' Konverterer kodeformatet "HHmm|HHmm|KodeNr|HHmm|HHmm|KodeNr..." til et læsbart format
    ''' Fx: "0800|1600|101" → "08:00 - 16:00  (kodenavn for 101)"
    ''' </summary>
    Private Function FormatShiftCodeTooltip(rawCode As String) As String
        ' Null, empty or whitespace input is returned unchanged.
        If String.IsNullOrWhiteSpace(rawCode) Then Return rawCode
        Dim shifts = rawCode.Split("|"c)
        ' Fewer than three parts cannot form even one start/end/code triple, so the raw text is
        ' shown instead.
        If shifts.Length < 3 Then Return rawCode
        Dim lines As New List(Of String)
        ' Only complete triples are walked: with 7 parts the loop visits i = 0 and i = 3, and the
        ' dangling seventh part is dropped.
        For i As Integer = 0 To shifts.Length - 3 Step 3
            Dim startTime = shifts(i).Trim()
            Dim endTime = shifts(i + 1).Trim()
            Dim kodeNr = shifts(i + 2).Trim()
            ' A colon is added only to times of exactly four characters, e.g. '0800' becomes
            ' '08:00'; any other length passes through as written.
            Dim startFormatted = If(startTime.Length = 4, startTime.Insert(2, ":"), startTime)
            Dim endFormatted = If(endTime.Length = 4, endTime.Insert(2, ":"), endTime)
            ' When Plan_funk.SplitCode1 yields nothing for the code, the raw code number is shown
            ' instead.
            Dim codeName = Plan_funk.SplitCode1(kodeNr, "Code")
            If String.IsNullOrEmpty(codeName) Then codeName = kodeNr
            ' '0800|1600|101' yields the line '08:00 - 16:00' followed by two spaces and the
            ' looked-up name.
            lines.Add($"{startFormatted} - {endFormatted}  {codeName}")
        Next
        Return If(lines.Count > 0, String.Join(vbCrLf, lines), rawCode)
    End Function

    ''' <summary>
    ''' Tilføjer ToolTipText til alle rækker der har ScheduleTooltip data.
    ''' Hver celle viser præcis de vagtkoder der hentes i den celle.
    ''' </summary>
    Private Sub ApplyScheduleTooltips()
        ' Without the loaded staff list, no row can be matched to an employee.
        If currentStaff Is Nothing Then Return
        For Each row As DataGridViewRow In DGV.Rows
            If row.Tag Is Nothing Then Continue For
            Dim rowTag As String = row.Tag.ToString()
            ' Comment rows and request rows carry prefixed tags and no schedule, so only employee
            ' rows, whose tag is the bare employee ID, are matched.
            If rowTag.StartsWith("C|") OrElse rowTag.StartsWith("F|") Then Continue For
            ' Each row is matched to an employee by a linear search, comparing the employee ID as
            ' a string with the row tag.
            Dim emp = currentStaff.FirstOrDefault(Function(e) e.ID = rowTag)
            If emp Is Nothing OrElse emp.ScheduleTooltip.Count = 0 Then Continue For
            For Each entry In emp.ScheduleTooltip
                ' ScheduleTooltip keys are grid column indexes; keys outside the current column
                ' range are skipped instead of throwing.
                Dim colIdx = entry.Key
                If colIdx >= 0 AndAlso colIdx < DGV.ColumnCount Then
                    row.Cells(colIdx).ToolTipText = FormatShiftCodeTooltip(entry.Value)
                End If
            Next
        Next
    End Sub

    Private Sub DGV_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles DGV.CellToolTipTextNeeded
        ' Any failure is swallowed, so a tooltip request does not raise out of the grid event.
        Try
            ' Tjek om cellen har advarsler
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' Warnings are looked up by the position string 'row,column', e.g. '4,2' for the
                ' fifth row, third column.
                Dim cellKey As String = $"{e.RowIndex},{e.ColumnIndex}"
                ' When the cell has warnings, they become the tooltip text, one per line;
                ' otherwise the event arguments are left as they came.
                If _cellWarnings.ContainsKey(cellKey) AndAlso _cellWarnings(cellKey).Count > 0 Then
                    e.ToolTipText = String.Join(vbCrLf, _cellWarnings(cellKey).Select(Function(w) w))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    'region Comment-only row helpers

    Private Shared Function IsCommentRow(row As DataGridViewRow) As Boolean
        ' Extra rows are recognised by tag prefix alone: 'C|' marks a comment row, 'F|' a request
        ' row, and the rest of the tag is the employee ID.
        Return row.Tag IsNot Nothing AndAlso row.Tag.ToString().StartsWith("C|")
    End Function

    Private Shared Function IsForesporgselRow(row As DataGridViewRow) As Boolean
        Return row.Tag IsNot Nothing AndAlso row.Tag.ToString().StartsWith("F|")
    End Function

    Private Shared Function IsExtraRow(row As DataGridViewRow) As Boolean
        Return IsCommentRow(row) OrElse IsForesporgselRow(row)
    End Function

    ''' <summary>
    ''' Returns the text after 'C|', or an empty string for untagged or non-comment rows, which
    ''' callers treat as nothing to show.
    ''' </summary>
    Private Shared Function GetCommentRowEmpId(row As DataGridViewRow) As String
        If row.Tag Is Nothing Then Return ""
        Dim tagText As String = row.Tag.ToString()
        If tagText.StartsWith("C|") Then Return tagText.Substring(2)
        Return ""
    End Function

    ''' <summary>
    ''' Works like GetCommentRowEmpId, but for the 'F|' prefix.
    ''' </summary>
    Private Shared Function GetForesporgselRowEmpId(row As DataGridViewRow) As String
        If row.Tag Is Nothing Then Return ""
        Dim tagText As String = row.Tag.ToString()
        If tagText.StartsWith("F|") Then Return tagText.Substring(2)
        Return ""
    End Function

    ''' <summary>
    ''' Henter medarbejder-id fra både kommentar-rækker (C|EmpId) og forespørgsel-rækker (F|EmpId).
    ''' </summary>
    Private Shared Function GetExtraRowEmpId(row As DataGridViewRow) As String
        ' Either prefix is accepted, e.g. 'F|17' gives '17'; an employee row's bare tag gives an
        ' empty string.
        If row.Tag Is Nothing Then Return ""
        Dim tagText As String = row.Tag.ToString()
        If tagText.StartsWith("C|") OrElse tagText.StartsWith("F|") Then Return tagText.Substring(2)
        Return ""
    End Function

    Private Sub CreateCommentTooltipPanel()
        ' The panel is built on the first hover that needs it; later calls return without doing
        ' anything.
        If _commentTooltipPanel Is Nothing Then
            _commentTooltipPanel = New Panel() With {
                .Visible = False,
                .BackColor = Color.White,
                .BorderStyle = BorderStyle.FixedSingle,
                .AutoSize = False,
                .Size = New Size(250, 80)
            }
            _commentTooltipLabel = New Label() With {
                .AutoSize = False,
                .Location = New Point(4, 4),
                .Size = New Size(240, 18),
                .Font = New Font("Segoe UI", 9, FontStyle.Bold),
                .ForeColor = Color.Black
            }
            _commentTooltipTextBox = New TextBox() With {
                .Multiline = True,
                .ReadOnly = True,
                .BorderStyle = BorderStyle.None,
                .Location = New Point(4, 24),
                .Size = New Size(240, 50),
                .Font = New Font("Segoe UI", 9, FontStyle.Regular),
                .ForeColor = Color.Black,
                .BackColor = Color.White,
                .ScrollBars = ScrollBars.Vertical
            }
            _commentTooltipPanel.Controls.Add(_commentTooltipLabel)
            _commentTooltipPanel.Controls.Add(_commentTooltipTextBox)
            ' The panel is hosted in the grid's parent rather than in the grid, so it floats over
            ' the cells, and its position is computed in that parent's coordinates.
            DGV.Parent.Controls.Add(_commentTooltipPanel)
            _commentTooltipPanel.BringToFront()
        End If
    End Sub

    Private Sub DGV_CellMouseEnter_Comment(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellMouseEnter
        Try
            ' Header cells (index -1) are ignored and leave the panel as it was.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim row = DGV.Rows(e.RowIndex)

            ' ---- Foresporgsel rækker ----
            If IsForesporgselRow(row) Then
                Dim empId As String = GetForesporgselRowEmpId(row)
                ' The column index is a day offset from _dgvStartDate, so no cell can be mapped to
                ' a day while the start date still equals Nothing (DateTime.MinValue).
                If String.IsNullOrEmpty(empId) OrElse _dgvStartDate = Nothing Then Return
                Dim cellDateObj = _dgvStartDate.AddDays(e.ColumnIndex)
                Dim cellDateInt As Integer = CType(cellDateObj.ToString("yyyyMMdd"), Integer)
                ' Rebuilds the same 'employeeId|yyyyMMdd' key that LoadForesporgsler stores under;
                ' for example, column 2 maps to the start date plus two days.
                Dim lookupKey As String = empId & "|" & cellDateInt.ToString()
                ' A day without requests hides the panel, so it does not linger from a
                ' neighbouring cell.
                If Not _foresporgselData.ContainsKey(lookupKey) Then
                    If _commentTooltipPanel IsNot Nothing Then _commentTooltipPanel.Visible = False
                    Return
                End If
                Dim recs = _foresporgselData(lookupKey)
                ' An empty list returns without hiding the panel, leaving it as it was.
                If recs.Count = 0 Then Return
                CreateCommentTooltipPanel()
                ' The header lists every request's Art, joined by commas, and the body puts each
                ' Tekst on its own line.
                _commentTooltipLabel.Text = String.Join(", ", recs.Select(Function(f) f.Art))
                Dim tooltipText As String = String.Join(vbCrLf, recs.Select(Function(f) f.Tekst))
                _commentTooltipTextBox.Text = tooltipText
                ' The text box gets 20 pixels per record plus 10, clamped to 50..150: 1 record
                ' gives 50, 3 give 70, and 8 or more give 150; the panel adds 24 for the header.
                Dim newHeight = Math.Max(50, Math.Min(150, recs.Count * 20 + 10))
                _commentTooltipPanel.Size = New Size(250, 24 + newHeight)
                _commentTooltipTextBox.Size = New Size(240, newHeight)
                ' The panel is placed 10 pixels right of and below the cursor, after converting
                ' the cursor position into the parent's client coordinates.
                Dim p = DGV.Parent.PointToClient(Control.MousePosition)
                _commentTooltipPanel.Location = New Point(p.X + 10, p.Y + 10)
                _commentTooltipPanel.Visible = True
                _commentTooltipPanel.BringToFront()
                Return
            End If

            ' Any other row, including employee rows, hides the panel.
            If Not IsCommentRow(row) Then
                If _commentTooltipPanel IsNot Nothing Then _commentTooltipPanel.Visible = False
                Return
            End If
            Dim commentRowEmpId As String = GetCommentRowEmpId(row)
            If String.IsNullOrEmpty(commentRowEmpId) OrElse _dgvStartDate = Nothing Then Return
            Dim dateObj = _dgvStartDate.AddDays(e.ColumnIndex)
            Dim dateInt As Integer = CType(dateObj.ToString("yyyyMMdd"), Integer)
            Dim lkKey As String = commentRowEmpId & "|" & dateInt.ToString()
            If Not _commentData.ContainsKey(lkKey) Then
                If _commentTooltipPanel IsNot Nothing Then _commentTooltipPanel.Visible = False
                Return
            End If
            Dim lst = _commentData(lkKey)
            If lst.Count = 0 Then Return
            CreateCommentTooltipPanel()
            Dim userName As String = ""
            Try
                ' The author name comes from the first comment of that day only; if
                ' DatoHelper.Id1toNavn throws, the raw CreateId11 is shown instead.
                userName = DatoHelper.Id1toNavn(lst(0).CreateId11)
            Catch ex As Exception
                userName = lst(0).CreateId11
            End Try
            _commentTooltipLabel.Text = userName
            ' All of the day's comments are listed one per line, using the same 50..150 height
            ' rule as requests.
            Dim commentText As String = String.Join(vbCrLf, lst.Select(Function(cr) cr.Text))
            _commentTooltipTextBox.Text = commentText
            Dim newCommentHeight = Math.Max(50, Math.Min(150, lst.Count * 20 + 10))
            _commentTooltipPanel.Size = New Size(250, 24 + newCommentHeight)
            _commentTooltipTextBox.Size = New Size(240, newCommentHeight)
            Dim mp = DGV.Parent.PointToClient(Control.MousePosition)
            _commentTooltipPanel.Location = New Point(mp.X + 10, mp.Y + 10)
            _commentTooltipPanel.Visible = True
            _commentTooltipPanel.BringToFront()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DGV_CellMouseLeave_Comment(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellMouseLeave
        ' Leaving any cell hides the panel, and entering the next cell decides whether it
        ' reappears.
        If _commentTooltipPanel IsNot Nothing Then _commentTooltipPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Loader kommentarer for alle kolleger i visningsintervallet.
    ''' Joiner på Lnogle + Aplan = Plannr + dato range
    ''' og udvider hver kommentar til intervallet [Dato..EndDato].
    ''' </summary>
    Private Sub LoadComments()
        ' The dictionary is cleared before the early returns, so a failed or empty load leaves no
        ' comments from an earlier window behind.
        _commentData.Clear()
        If DGV.Columns.Count = 0 OrElse _dgvStartDate = Nothing Then Return
        Dim dgvDays As Integer = DGV.Columns.Count
        ' The window end is the start plus one day per column, minus one, kept as a yyyyMMdd
        ' integer so it compares directly with the Dato columns.
        Dim dgvEndDateInt As Integer = CType(_dgvStartDate.AddDays(dgvDays - 1).ToString("yyyyMMdd"), Integer)
        Dim dgvStartDateInt As Integer = CType(_dgvStartDate.ToString("yyyyMMdd"), Integer)

        ' Hent alle kommentarer der overlapper med DGV-visningsintervallet.
        ' Join på Lnogle og Aplan = Plannr.
        Dim sql As String = "SELECT Id1, Id11, Dato, EndDato, Text, CreateId11, Color " &
                            "FROM Ugeplan_Comment " &
                            "WHERE Lnogle = @lnogle AND Aplan = @aplan " &
                            "AND ((Dato >= @startDato AND Dato <= @endDato) " &
                            "OR (EndDato >= @startDato AND Dato <= @endDato)) " &
                            "ORDER BY Dato"

        ' The query's second condition also catches comments that began before the window but
        ' whose EndDato reaches into it; a comment with no EndDato can match only through the
        ' first condition.
        Dim params As SqlParameter() = {
        New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle),
        New SqlParameter("@aplan", Plannr),
        New SqlParameter("@startDato", dgvStartDateInt),
        New SqlParameter("@endDato", dgvEndDateInt)
    }

        Dim ds As DataSet = Nothing
        Try
            ' Query failures are swallowed and leave _commentData empty, so the grid shows no
            ' comment rows.
            ds = connect_db.SQL_conV2(sql, "Comment", "AutoStart_LoadComments", params, False, True, "", "")
        Catch ex As Exception
            Return
        End Try

        If ds Is Nothing OrElse ds.Tables("Comment") Is Nothing OrElse ds.Tables("Comment").Rows.Count = 0 Then Return

        ' Byg en record for hver kommentar og udvid den til hele intervallet
        For Each row As DataRow In ds.Tables("Comment").Rows
            Dim record As New CommentRecord()
            record.Id1 = CInt(row("Id1"))
            record.Id11 = row("Id11").ToString()
            record.Dato = CInt(row("Dato"))
            Dim endDatoStr As String = row("EndDato").ToString()
            ' A blank EndDato makes the comment a single-day entry that ends on its own Dato.
            record.EndDato = If(String.IsNullOrEmpty(endDatoStr), record.Dato, CInt(endDatoStr))
            record.Text = row("Text").ToString()
            record.CreateId11 = row("CreateId11").ToString()
            Dim colorStr As String = row("Color").ToString()
            ' A missing colour defaults to 'Fuchsia'.
            record.ColorHtml = If(String.IsNullOrEmpty(colorStr), "Fuchsia", colorStr)

            ' Udvid intervallet og byg _commentData-nøglen for hver dag
            ' som kommentaren overlapper med DGV-visningsintervallet
            Dim startD As DateTime = DatoHelper.datetodato(CStr(record.Dato), "")
            Dim endD As DateTime = DatoHelper.datetodato(CStr(record.EndDato), "")
            Dim currentD As DateTime = startD
            While currentD <= endD
                Dim dInt As Integer = CType(currentD.ToString("yyyyMMdd"), Integer)
                ' Tjek om denne dag er inden for DGV-visningsintervallet
                If dInt >= dgvStartDateInt AndAlso dInt <= dgvEndDateInt Then
                    ' The key uses Id11, which has to equal the employee row's tag for
                    ' AdjustRowHeightsForComments and the hover handler to find it; one record
                    ' object is shared by the lists of all its days.
                    Dim key As String = record.Id11 & "|" & dInt.ToString()
                    If Not _commentData.ContainsKey(key) Then
                        _commentData(key) = New List(Of CommentRecord)
                    End If
                    _commentData(key).Add(record)
                End If
                currentD = currentD.AddDays(1)
            End While
        Next
    End Sub

    ''' <summary>
    ''' Loader ALLE forespørgsler for alle kolleger inden for DGV-vinduet.
    ''' Bruger Ugeplan_Forspoergsel tabellen med join:
    ''' Lnogle = Lokalnogle AND Aplan = Plannr.
    ''' Dato er Integer format yyyyMMdd. Days angiver antal dage.
    ''' Days=1 → Dato inden for DGV-vinduet; Days>1 → Dato fra 42 dage før DGV-start.
    ''' </summary>
    Private Sub LoadForesporgsler()
        ' The dictionary is cleared first, so an early return leaves no stale requests behind.
        _foresporgselData.Clear()
        If DGV.Columns.Count = 0 OrElse _dgvStartDate = Nothing Then Return
        Dim dgvDays As Integer = DGV.Columns.Count
        Dim dgvStartDateInt As Integer = CType(_dgvStartDate.ToString("yyyyMMdd"), Integer)
        Dim dgvEndD As DateTime = _dgvStartDate.AddDays(dgvDays - 1)
        Dim dgvEndDateInt As Integer = CType(dgvEndD.ToString("yyyyMMdd"), Integer)

        ' Returnerer alle rækker hvis forespørgslens vindue kan skære DGV-vinduet:
        '   Days = 1     → Dato inden for [DGV-start..DGV-slut]
        '   Days > 1     → Dato inden for [DGV-start - 42..DGV-slut]
        Dim sqlstring As String = "SELECT Id1, Id11, Dato, Days, Art, Set_Udfoert, Tekst FROM Ugeplan_Forspoergsel " &
                                  "WHERE Lnogle = @lnogle AND Aplan = @aplan " &
                                  "AND ((Days = 1 AND Dato >= @startDato AND Dato <= @endDato) " &
                                  "  OR (Days > 1 AND Dato >= @startDato42 AND Dato <= @endDato)) " &
                                  "ORDER BY Dato"
        ' Multi-day requests are searched from 42 days before the window, so one that starts
        ' earlier than that is not loaded even if its Days would reach the window.
        Dim datoStart42 As Integer = CType(_dgvStartDate.AddDays(-42).ToString("yyyyMMdd"), Integer)
        Dim params As SqlParameter() = {
            New SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle),
            New SqlParameter("@aplan", Plannr),
            New SqlParameter("@startDato", dgvStartDateInt),
            New SqlParameter("@endDato", dgvEndDateInt),
            New SqlParameter("@startDato42", datoStart42)
        }

        Dim ds As DataSet = Nothing
        Try
            ' Query failures are swallowed and leave _foresporgselData empty.
            ds = connect_db.SQL_conV2(sqlstring, "Foresporgsel", "AutoStart_LoadForesporgsler", params, False, True, "", "")
        Catch ex As Exception
            Return
        End Try

        If ds Is Nothing OrElse ds.Tables("Foresporgsel") Is Nothing OrElse ds.Tables("Foresporgsel").Rows.Count = 0 Then Return

        For Each row As DataRow In ds.Tables("Foresporgsel").Rows
            Dim record As New ForesporgselRecord()
            record.Id1 = CInt(row("Id1"))
            record.Id11 = row("Id11").ToString()
            record.Dato = CInt(row("Dato"))
            record.Art = row("Art").ToString()
            record.SetUdfoert = row("Set_Udfoert").ToString()
            record.Tekst = row("Tekst").ToString()

            ' Days sets how many day cells the request covers; the query returns only rows with
            ' Days of 1 or more, so the loop below runs at least once.
            Dim days As Integer = CInt(row("Days"))

            ' Byg _foresporgselData-nøgle for hver dag i [Dato..Dato+Days-1]
            ' der ligger inden for DGV-vinduet
            Dim cellStartD As DateTime = DatoHelper.datetodato(CStr(record.Dato), "")
            ' For example, a Dato two days before the window with Days = 4 visits offsets 0..3 and
            ' stores the record under the window's first two days only.
            For dayOffset As Integer = 0 To days - 1
                Dim cellD As DateTime = cellStartD.AddDays(dayOffset)
                Dim cellDInt As Integer = CType(cellD.ToString("yyyyMMdd"), Integer)
                If cellDInt >= dgvStartDateInt AndAlso cellDInt <= dgvEndDateInt Then
                    Dim key As String = record.Id11 & "|" & cellDInt.ToString()
                    If Not _foresporgselData.ContainsKey(key) Then
                        _foresporgselData(key) = New List(Of ForesporgselRecord)
                    End If
                    _foresporgselData(key).Add(record)
                End If
            Next
        Next
    End Sub

    Private Sub CheckBoxShowComments_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxShowComments.CheckedChanged
        ' Only comment rows are toggled; request rows stay visible whatever the checkbox state.
        If DGV.Rows.Count = 0 Then Return
        DGV.SuspendLayout()
        For Each row As DataGridViewRow In DGV.Rows
            If IsCommentRow(row) Then
                row.Visible = CheckBoxShowComments.Checked
            End If
        Next
        DGV.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Tilføjer eller fjerner ekstra rækker efter hver medarbejderrække,
    ''' afhængigt af om den pågældende medarbejder har kommentarer eller
    ''' forespørgsler i det aktuelle DGV-vindue.
    ''' </summary>
    Private Sub AdjustRowHeightsForComments()
        If DGV.Rows.Count = 0 OrElse DGV.Columns.Count = 0 OrElse _dgvStartDate = Nothing Then Return
        DGV.SuspendLayout()

        ' ---- 1. Fjern alle eksisterende kommentar-/forespørgsel-rækker (iteration i omvendt rækkefølge) ----
        For i As Integer = DGV.Rows.Count - 1 To 0 Step -1
            If IsExtraRow(DGV.Rows(i)) Then
                DGV.Rows.RemoveAt(i)
            End If
        Next

        ' ---- 2. Nulstil AL højde for medarbejderrækker til standard ----
        For Each row As DataGridViewRow In DGV.Rows
            ' Every remaining row, now only employee rows, goes back to the base height.
            row.Height = BASE_ROW_HEIGHT
        Next

        ' ---- 3. Beregn nødvendig ekstra plads for hver medarbejderrække ----
        ' Finder max antal kommentarer/forespørgsler per kolonne.
        ' Dagene dækker [startdato … startdato + DGV.Columns.Count - 1].
        Dim neededList As New List(Of Tuple(Of Integer, String, Integer, Integer))
        ' Scanning from the last row to the first fills neededList in descending index order, so
        ' inserting rows below a later employee never shifts the stored index of an earlier one.
        For i As Integer = DGV.Rows.Count - 1 To 0 Step -1
            Dim empRow As DataGridViewRow = DGV.Rows(i)
            Dim rowTag As String = If(empRow.Tag IsNot Nothing, empRow.Tag.ToString(), "")
            If String.IsNullOrEmpty(rowTag) Then Continue For
            Dim maxComments As Integer = 0
            Dim maxForesporgsel As Integer = 0
            ' Height follows the busiest single day: the per-column maximum is kept, not the
            ' total.
            For d As Integer = 0 To DGV.Columns.Count - 1
                Dim dayD As DateTime = _dgvStartDate.AddDays(d)
                Dim dayInt As Integer = CInt(dayD.ToString("yyyyMMdd"))
                Dim key = rowTag & "|" & dayInt.ToString()
                If _commentData.ContainsKey(key) Then
                    maxComments = Math.Max(maxComments, _commentData(key).Count)
                End If
                If _foresporgselData.ContainsKey(key) Then
                    maxForesporgsel = Math.Max(maxForesporgsel, _foresporgselData(key).Count)
                End If
            Next
            If maxComments > 0 OrElse maxForesporgsel > 0 Then
                ' The tuple holds the row index, the employee ID, the most comments on any one day
                ' and the most requests on any one day.
                neededList.Add(Tuple.Create(i, rowTag, maxComments, maxForesporgsel))
            End If
        Next

        ' ---- 4. Indsæt ekstra rækker ----
        ' Listen er bygget fra sidste medarbejder til første.
        ' For hver medarbejderrække indsættes kommentar- og/eller forespørgselsrækker.
        For Each needed In neededList
            Dim insertIdx = needed.Item1 + 1

            ' --- Kommentar-række ---
            If needed.Item3 > 0 Then
                ' The comment row goes directly under the employee row.
                DGV.Rows.Insert(insertIdx, 1)
                DGV.Rows(insertIdx).Tag = "C|" & needed.Item2
                ' Each record gets 12 pixels plus 5 overall, e.g. 3 comments on the busiest day
                ' give a height of 41; the double-click handler uses the same 12-pixel pitch to
                ' pick a record from the click's Y.
                DGV.Rows(insertIdx).Height = needed.Item3 * 12 + 5
                DGV.Rows(insertIdx).HeaderCell.Value = ""
                DGV.Rows(insertIdx).ReadOnly = True
                ' New comment rows follow the checkbox, so a rebuild does not re-show hidden
                ' comments.
                If Not CheckBoxShowComments.Checked Then
                    DGV.Rows(insertIdx).Visible = False
                End If
                For colIdx As Integer = 0 To DGV.Columns.Count - 1
                    ' Columns at positions 5 and 6 of each seven-column block get a light blue
                    ' background.
                    Dim dayOfWeek As Integer = colIdx Mod 7
                    If dayOfWeek = 5 OrElse dayOfWeek = 6 Then
                        DGV.Rows(insertIdx).Cells(colIdx).Style.BackColor = Color.LightBlue
                    End If
                Next
            End If

            ' --- Forespørgsels-række ---
            If needed.Item4 > 0 Then
                ' The request row is inserted at the same index as the comment row, pushing it
                ' down, so the order under the employee becomes request row, then comment row.
                DGV.Rows.Insert(insertIdx, 1)
                DGV.Rows(insertIdx).Tag = "F|" & needed.Item2
                DGV.Rows(insertIdx).Height = needed.Item4 * 12 + 5
                DGV.Rows(insertIdx).HeaderCell.Value = ""
                DGV.Rows(insertIdx).ReadOnly = True
                ' Weekend-kolonner får lyseblå baggrund
                For colIdx As Integer = 0 To DGV.Columns.Count - 1
                    Dim dayOfWeek As Integer = colIdx Mod 7
                    If dayOfWeek = 5 OrElse dayOfWeek = 6 Then
                        DGV.Rows(insertIdx).Cells(colIdx).Style.BackColor = Color.LightBlue
                    End If
                Next
            End If
        Next

        DGV.ResumeLayout()
    End Sub

    Private Sub DGV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseDoubleClick
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            ' Just return if _dgvStartDate has not been set yet (avoids AddDays error when no data has been loaded)
            If _dgvStartDate = Nothing Then Exit Sub

            Dim row = DGV.Rows(e.RowIndex)
            If row.Tag Is Nothing Then Exit Sub

            ' Identificer rækketype via dedikerede helper-metoder
            Dim rowIsComment As Boolean = IsCommentRow(row)
            Dim rowIsForesporgsel As Boolean = IsForesporgselRow(row)

            ' Hent medarbejder-id via dedikeret helper
            Dim empId As String
            If rowIsComment Then
                empId = GetCommentRowEmpId(row)
            ElseIf rowIsForesporgsel Then
                empId = GetForesporgselRowEmpId(row)
            Else
                ' Employee rows reach this branch with their bare tag but are rejected just below;
                ' only extra rows open an editor.
                empId = row.Tag.ToString()
            End If
            If String.IsNullOrEmpty(empId) Then Exit Sub

            ' Kun håndter dobbeltklik på ekstra rækker (kommentar og forespørgsel)
            If Not rowIsComment AndAlso Not rowIsForesporgsel Then Exit Sub

            ' As in the hover handler, the column index is the day offset from the start date.
            Dim cellDateObj As DateTime = _dgvStartDate.AddDays(e.ColumnIndex)
            Dim cellDateInt As Integer = CType(cellDateObj.ToString("yyyyMMdd"), Integer)

            If rowIsForesporgsel Then
                ' Forespørgsel-række: åbn Plan_Forespoerg_planlaegger
                ' Find Id1 for forespørgslen ud fra klikpositionen
                Dim lookupKey As String = empId & "|" & cellDateInt.ToString()
                ' e.Y is relative to the cell, so with 12 pixels per record a click at Y = 30
                ' selects the day's third request; a click below the last record leaves itemId at
                ' -1.
                Dim foresporgselIdx As Integer = e.Y \ 12
                Dim itemId As Integer = -1
                If _foresporgselData.ContainsKey(lookupKey) AndAlso foresporgselIdx < _foresporgselData(lookupKey).Count Then
                    itemId = _foresporgselData(lookupKey)(foresporgselIdx).Id1
                End If

                ' Luk evt. allerede åben Plan_Forespoerg_planlaegger
                For Each f As Form In Me.OwnedForms
                    If TypeOf f Is Plan_Forespoerg_planlaegger Then f.Close()
                Next

                Dim frm = New Plan_Forespoerg_planlaegger()
                frm.Owner = Me
                ' PlanId is set on the type rather than on the instance, and this happens before
                ' the form is shown and loaded.
                Plan_Forespoerg_planlaegger.PlanId = Plannr
                Dim p As New Point()
                p = Me.PointToClient(Control.MousePosition)
                frm.Show()
                ' The position is set after Show, from this form's top-left corner plus the click
                ' point, with offsets of 60 and 30 pixels.
                frm.Top = Me.Top + p.Y + 60
                frm.Left = Me.Left + p.X + BASE_ROW_HEIGHT

                ' Indlæs den valgte forespørgsel, ellers alle
                If itemId > 0 Then
                    frm.Load_Forespoergelser(CStr(itemId), "")
                Else
                    frm.Load_Forespoergelser("", "")
                End If

            Else
                ' Kommentar-række: åbn Plan_Comment
                Dim cellRect As Rectangle = DGV.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)

                ' Find det korrekte Id1 ud fra klikpositionen
                Dim lookupKey As String = empId & "|" & cellDateInt.ToString()
                Dim commentIdx As Integer = e.Y \ 12
                Dim offRow_id1 As Integer = -1
                Dim emp_offRow_id11 As Integer = -1
                ' Integer.TryParse sets emp_offRow_id11 to 0 when the employee ID is not numeric,
                ' which replaces the -1 default.
                Integer.TryParse(empId, emp_offRow_id11)
                ' Uses the same 12-pixel selection as for requests; offRow_id1 stays -1 when the
                ' click falls below the day's last comment.
                If _commentData.ContainsKey(lookupKey) AndAlso commentIdx < _commentData(lookupKey).Count Then
                    offRow_id1 = _commentData(lookupKey)(commentIdx).Id1
                End If

                ' Luk evt. allerede åben Plan_Comment
                For Each f As Form In Me.OwnedForms
                    If TypeOf f Is Plan_Comment Then f.Close()
                Next

                Dim commentForm = New Plan_Comment With {
                    .Aplan = Plannr.ToString,
                    .Dato = cellDateInt,
                    .Id11 = emp_offRow_id11,
                    .Id1 = offRow_id1,
                    .Owner = Me
                }

                ' Placer vinduet der, hvor der blev klikket
                Dim clickPointScreen As Point = DGV.PointToScreen(New Point(cellRect.X + e.X, cellRect.Y + e.Y))
                ' Undgå at vinduet havner uden for skærmen
                Dim clickScreen As Screen = Screen.FromPoint(clickPointScreen)
                ' The form's top-left corner is clamped to at least 400 pixels from the right and
                ' 300 from the bottom of the clicked screen's working area; for example, a click
                ' at X = 1800 where that area ends at 1920 opens the form at X = 1520.
                Dim screenX As Integer = Math.Min(clickPointScreen.X, clickScreen.WorkingArea.Right - 400)
                Dim screenY As Integer = Math.Min(clickPointScreen.Y, clickScreen.WorkingArea.Bottom - 300)

                ' A manual start position is needed; otherwise the assigned Location would not be
                ' used when the form is shown.
                commentForm.StartPosition = FormStartPosition.Manual
                commentForm.Location = New Point(screenX, screenY)

                commentForm.Show()

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Genindlæser data (kommentarer, forespørgsler, rækkehøjder) fra databasen
    ''' efter ændringer i Plan_Comment eller Plan_Forespoerg_planlaegger.
    ''' </summary>
    Public Sub RefreshComments()
        ' Genindlæs data fra DB
        LoadForesporgsler()
        ' Both dictionaries have to be filled before AdjustRowHeightsForComments runs, because it
        ' reads them to size and insert the extra rows.
        LoadComments()
        ' Genindbyg rækker (højde afhænger af både kommentarer og forespørgsler)
        AdjustRowHeightsForComments()
        ' Tegn DGV igen
        DGV.Invalidate()
    End Sub

End Class
