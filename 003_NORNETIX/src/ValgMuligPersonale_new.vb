' Shows a pop-up list of staff who could fill one cell of the Plan_new grid, the cell picked by
' the shared Rowy (row) and Rowx (column) indices. Load builds the columns and calls udfyld, which
' filters people by employment on the column's date, by competence and by existing bookings, then
' adds a count per person over a window around that date and sorts by it. The Fravar check box
' reruns udfyld. Indsat writes the chosen person's ID into the plan cell, a click on a row sends
' the ID to Plan_new's search box, and closing the form clears that box.
Imports System.ComponentModel

Public Class ValgMuligPersonale_new
    ''' <summary>
    ''' Column index of the target plan cell; its neighbour column Rowx + 1 holds the bracketed Id1
    ''' bookings that udfyld searches. Rowx and Rowy stay -1 until set from outside and must hold
    ''' valid indices before the form loads, because Load and udfyld index with them.
    ''' </summary>
    Public Shared Rowx As Integer = -1
    Public Shared Rowy As Integer = -1

    Private Sub ValgMuligPersonale_new_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Plan_new.Sog.Text = ""
    End Sub
    Private Sub ValgMuligPersonale_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Opens at the mouse but clamps the position inside Plan_new, e.g. mouse X 1200 on a
        ' Plan_new 1280 wide gives Left 1280 - 292 = 988.
        Me.Top = MousePosition.Y
        Me.Left = MousePosition.X
        If Me.Left > Plan_new.Width - 292 Then
            Me.Left = Plan_new.Width - 292
        End If
        If Me.Top > Plan_new.Height - 347 Then
            Me.Top = Plan_new.Height - 347
        End If
        ' Changing Width raises Resize, so the resize handler sizes the grid to the form once on
        ' load.
        Me.Width = Me.Width + 1

        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Konflikter", "Funktion")
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns.Add("Konfliktantal", "Konfliktantal")
        DataGridView1.Columns.Add("ID", "ID")
        DataGridView1.Columns.Add("Antal", "Antal")
        ' An Int32 value type makes the later sort numeric, so 9 sorts before 10 rather than after
        ' it as text would.
        DataGridView1.Columns("Antal").ValueType = GetType(Int32)
        DataGridView1.Columns("Antal").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        DataGridView1.Columns("Id1").Visible = False
        DataGridView1.Columns("Konfliktantal").Visible = False
        DataGridView1.Columns("Antal").Width = 40

        Call udfyld()

    End Sub
    

    ''' <summary>
    ''' Rebuilds the list from scratch: it clears the rows first, so repeated calls from the Fravar
    ''' box do not duplicate people.
    ''' </summary>
    Private Sub udfyld()
        Dim x As Integer
        Dim i As Integer
        Dim n As Integer
        Dim byid1 As Double
        Dim konfliktrum As String = ""
        Dim konfliktantal As Integer = 0
        x = 0

        DataGridView1.Rows.Clear()

        While x < Plan_new.Maxnavnid1
            byid1 = Plan_new.navn(x, 0, 0)
            ' Only people for whom this check gives "Ja" for the date kept in the column header's
            ' Tag are considered.
            If Plan_funk.Ansat_denne_dag(Plan_new.plannr, Plan_new.navn(x, 9, 1), Plan_new.DataGridView1.Columns(Rowx).HeaderCell.Tag, "") = "Ja" Then
                'For Konf funktion
                Dim kategorier As String = "-"
                Dim f As Boolean
                ' f keeps the first competence result; besides filtering, it later decides whether
                ' the ID cell gets the check-mark tag.
                f = KompetenceModule.HasUserKomp(Plan_new.navn(x, 10, 0), Plan_new.plannr, Plan_new.DGV1ST(Rowy).Nr, DatoHelper.datotodate(Plan_new.Datestart.Value), DatoHelper.datotodate(Plan_new.Datestart.Value.AddDays(6)))
                ' A person passes if either competence check is true, but is then skipped when
                ' their bracketed Id1 already appears in the Rowx + 1 cell of the target row; with
                ' both checks false they are skipped outright.
                If KompetenceModule.HasUserKomp(Plan_new.navn(x, 11, 0), Plan_new.plannr, Plan_new.DGV1ST(Rowy).Nr, DatoHelper.datotodate(Plan_new.Datestart.Value), DatoHelper.datotodate(Plan_new.Datestart.Value.AddDays(6))) = True Then
                    If InStr(Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx + 1).Value, "[" & Plan_new.navn(x, 0, 0) & "]") <> 0 Then
                        x = x + 1
                        Continue While
                    End If
                Else
                    If f = True Then
                        If InStr(Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx + 1).Value, "[" & Plan_new.navn(x, 0, 0) & "]") <> 0 Then
                            x = x + 1
                            Continue While
                        End If
                    Else
                        x = x + 1
                        Continue While
                    End If
                End If
                'For Konf funktion
                For i = 0 To Plan_new.DataGridView1.Rows.Count - 1
                    ' Scans every plan row, not just Rowy, so each other booking of the person in
                    ' this column counts as a conflict.
                    If InStr(Plan_new.DataGridView1.Rows(i).Cells(Rowx + 1).Value, "[" & Plan_new.navn(x, 0, 0) & "]") > 0 Then
                        Dim tekst As String = ""
                        tekst = DatoHelper.Get_text_after_userId1(Plan_new.DataGridView1.Rows(i).Cells(Rowx + 1).Value.ToString, Plan_new.navn(x, 0, 0).ToString, True)
                        ' A CRLF ends each conflict line so that each room appears on its own line
                        ' once AutoResizeRow grows the row.
                        konfliktrum = konfliktrum & Plan_new.DGV1ST(i).Rum & " " & tekst & Chr(CInt("13")) & Chr(CInt("10"))
                        konfliktantal = konfliktantal + 1

                        kategorier = kategorier & Plan_new.DGV1ST(i).Fremmode_kategori & "-"
                    End If
                Next
                ' AndAlso binds tighter than OrElse, so a person is shown if they have no
                ' category-3 booking and are not booked exactly once in category 2, or if "Vis
                ' fravær" is ticked and that single booking is category 2. With no bookings kategorier
                ' stays "-", so the person is shown. Bookings in categories 1 and 2 give "-1-2-",
                ' shown either way.
                If InStr(kategorier, "-3-") = 0 AndAlso kategorier <> "-2-" OrElse Fravar.Checked = True AndAlso kategorier = "-2-" Then
                    ' Fills the first five columns only; Antal stays empty until the count query
                    ' below matches this person.
                    DataGridView1.Rows.Add(DatoHelper.Id1toNavn(Plan_new.navn(x, 0, 0)), konfliktrum, Plan_new.navn(x, 0, 0), konfliktantal, Plan_new.navn(x, 1, 0))
                    If f = True Then
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells(4).Tag = "1"
                    End If
                    DataGridView1.AutoResizeRow(DataGridView1.Rows.Count - 1)
                    n = n + 1
                End If

                i = 0
                ' Resets the per-person totals; kategorier needs no reset because it is declared
                ' inside the loop.
                konfliktrum = ""
                konfliktantal = 0
            End If

            x = x + 1
        End While
        If n > 1 Then
            DataGridView1.Rows(1).Cells(0).Selected = True
        End If

        ' A one-item room list holding the target row's Nr, bound and checked so that
        ' SogPersonFuktion counts against that entry.
        Dim dt_rum As New DataTable("Admin")
        dt_rum.Columns.Add("Navn")
        dt_rum.Columns.Add("Nr")
        dt_rum.Rows.Add("Rum", Plan_new.DGV1ST(Rowy).Nr)


        With CheckedListBox1
            .DataSource = dt_rum
            .DisplayMember = "Navn"
            .ValueMember = "Nr"
            .SelectedIndex = 0
        End With


        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, True)
        Next

        Dim dgv1 As DataGridView

        ' Counts over a window of 180 days either side of the target column's date; the returned
        ' rows carry the person's Id1 in their Tag.
        dgv1 = Plan_AntalGangeIFunktion.SogPersonFuktion(NORNETIX.Plan_new.NormParameter, "Fuktion", CheckedListBox1, "", DatoHelper.datetodato(Plan_new.DataGridView1.Columns(Rowx).HeaderCell.Tag, "").AddDays(-180), DatoHelper.datetodato(Plan_new.DataGridView1.Columns(Rowx).HeaderCell.Tag, "").AddDays(180), True, False, DatoHelper.datetodato(Plan_new.DataGridView1.Columns(1).HeaderCell.Tag, ""), DataGridView1, "-0-1-2-3-4-5-6-", 0, "", False, "", "", False, "-1", "")

        For i = 0 To dgv1.Rows.Count - 1
            For j As Integer = 0 To DataGridView1.Rows.Count - 1
                ' Matches the count rows to list rows by Id1; people with no match keep an empty
                ' Antal.
                If DataGridView1.Rows(j).Cells("Id1").Value.ToString = dgv1.Rows(i).Tag Then
                    DataGridView1.Rows(j).Cells("Antal").Value = CInt(dgv1.Rows(i).Cells("Antal").Value.ToString)
                    DataGridView1.Rows(j).Cells("Antal").ToolTipText = DatoHelper.datetodato(Plan_new.DataGridView1.Columns(Rowx).HeaderCell.Tag, "").AddDays(-180) & " - " & DatoHelper.datetodato(Plan_new.DataGridView1.Columns(Rowx).HeaderCell.Tag, "").AddDays(180)
                End If
            Next
        Next
        If DataGridView1.Rows.Count > 0 Then
            ' Fewest past assignments first, so the least-used staff appear at the top.
            DataGridView1.Sort(DataGridView1.Columns("Antal"), ListSortDirection.Ascending)

        End If
    End Sub

    Private Sub Luk_Click(sender As System.Object, e As System.EventArgs) Handles Luk.Click
        Me.Close()
    End Sub
    Private Sub Indsat_Click(sender As System.Object, e As System.EventArgs) Handles Indsat.Click
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx).Selected = True

        ' An empty or single-space cell is replaced; otherwise the ID is appended on a new line,
        ' so a cell can hold several IDs.
        If Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx).Value = "" Or Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx).Value = " " Then
            Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx).Value = DataGridView1.CurrentRow.Cells("ID").Value
        Else
            Plan_new.DataGridView1.Rows(Rowy).Cells(Rowx).Value += vbNewLine & DataGridView1.CurrentRow.Cells("ID").Value
        End If
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        ' Marking the event as handled stops default painting, so background and content are drawn
        ' by hand below.
        e.Handled = True
        Dim ImageRect As Rectangle
        e.PaintBackground(e.CellBounds, True)
        If e.ColumnIndex = 4 AndAlso e.RowIndex > -1 Then
            If DataGridView1.Rows(e.RowIndex).Cells(4).Tag = "1" Then
                ImageRect = New Rectangle
                ImageRect.Y = e.CellBounds.Y + 4
                ImageRect.Height = 4
                ImageRect.Width = sender.Columns(e.ColumnIndex).Width - 2
                ImageRect.X = e.CellBounds.X + ImageRect.Width
                Dim brush As New SolidBrush(Color.Red)
                Dim bmp As Image = Drawing.Image.FromFile(Application.StartupPath & "/Resources/flueben.jpg")
                ' Draws a 12x12 check mark near the right edge: for a 100-pixel column,
                ' ImageRect.Width is 98 and X is CellBounds.X + 88.
                e.Graphics.DrawImage(bmp.Clone, e.CellBounds.X + ImageRect.Width - 10, e.CellBounds.Y + 2, 12, 12)
                brush.Dispose()
            End If

        End If
        e.PaintContent(e.CellBounds)
    End Sub

    Private Sub Fravar_CheckedChanged(sender As Object, e As EventArgs) Handles Fravar.CheckedChanged
        ' Redraws the list so the category-2 rule in udfyld is applied with the new box state.
        Call udfyld()
    End Sub

    Private Sub DataGridView1_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseClick
        Dim kol As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        If kol.RowIndex > -1 Then
            ' Header clicks give RowIndex -1 and are ignored; a row click puts its ID in
            ' Plan_new's search box and runs Sog_KeyPress directly with Nothing as its event
            ' arguments.
            Plan_new.Sog.Text = DataGridView1.Rows(kol.RowIndex).Cells("ID").Value.ToString
            Plan_new.Sog.Focus()
            Plan_new.Sog_KeyPress(Me, Nothing)
        End If
    End Sub
    Private Sub ValgMuligPersonale_new_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Keeps the grid 40 pixels narrower than the form and leaves 60 pixels below it.
        DataGridView1.Width = Me.Width - 40
        DataGridView1.Height = Me.Height - DataGridView1.Top - 60
    End Sub

End Class

Public Class InfoRum
    ' Class defines two public properties.
    Private m_shortName As String
    Private m_fullName As String

    ''' <summary>
    ''' The constructor takes the name first and the number second; Nr is kept in m_shortName and
    ''' Navn in m_fullName.
    ''' </summary>
    Public Sub New(Navn As String, Nr As String)
        Me.m_shortName = Nr
        Me.m_fullName = Navn
    End Sub
    Public Property Nr() As String
        Get
            Return Me.m_shortName
        End Get
        Set(ByVal value As String)
            Me.m_shortName = value
        End Set
    End Property

    Public Property Navn() As String
        Get
            Return Me.m_fullName
        End Get
        Set(ByVal value As String)
            Me.m_fullName = value
        End Set
    End Property
End Class
