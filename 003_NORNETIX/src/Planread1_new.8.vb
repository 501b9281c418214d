' Fetches data for the plan identified by `Lokalnogle` and `plannr`, then shows it as files,
' panels or hover popups on the form. Three menu handlers pull a byte column from the matching
' `[plan]` row, write it to a fixed-name `.pdf` under the HOStemp folder and hand it to the shell
' to open. Double-clicking the first grid column loads that row's `Ugeplanadmin` entry and shows
' either a weekday grid or a text/link panel in `Beskrivelse_panel`. Mouse moves hit-test the
' shared strings `Symbol_pos` and `Exchange_pos` to place `Symbol_text` or `exchange_ListBox`,
' hiding both when nothing is hit. `Tjek_Exchange` starts the background worker `bw`, or flags a
' running one to cancel and waits before deciding whether to restart it.
Imports System.IO
Imports System.Threading

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both menu items share this handler, and the late-bound `sender.name` picks the column. Each
    ''' column gets its own temp file name, so the two balances never overwrite each other's file.
    ''' </summary>
    Private Sub SeFeriesaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeFeriesaldoToolStripMenuItem.Click, SeFerieSaldo2ToolStripMenuItem.Click
        Dim feriesaldo_type As String
        feriesaldo_type = ""
        If sender.name = "SeFeriesaldoToolStripMenuItem" Then feriesaldo_type = "MTT_Saldo"
        If sender.name = "SeFerieSaldo2ToolStripMenuItem" Then feriesaldo_type = "MTT_Saldo2"
        Dim dr As DataRow
        Dim ds As New DataSet
        ' Doubling single quotes keeps `Lokalnogle` inside the SQL string literal. `Val` turns
        ' `plannr` into a number: "12abc" gives 12 and a non-numeric value gives 0.
        ds = connect_db.SQL_con("SELECT  TOP 1 * FROM [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and id = " & Val(plannr), "Plan", "Plan_new SeFeriesaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        If ds.Tables("Plan").Rows.Count = 0 Then
            MsgBox("Der er ikke uploaded en feriesaldo.")
            Exit Sub
        End If
        dr = ds.Tables("Plan").Rows(0)
        ' A NULL column converts to "" through `ToString`, so NULL is treated the same as "not
        ' uploaded".
        If dr.Item(feriesaldo_type).ToString <> "" Then
            Dim data() As Byte

            ' Late-bound conversion of the column value to a byte array; the bytes are written out
            ' unchanged.
            data = dr.Item(feriesaldo_type)
            Dim verdi As Long
            ' `UBound` is the last index, so adding 1 gives the byte count: a 1024-byte value has
            ' `UBound` 1023 and writes 1024 bytes.
            verdi = UBound(data) + 1

            ' `CreateDirectory` does nothing when the folder already exists, so it is safe to call
            ' on every click.
            System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            ' The old file is deleted first because `FileMode.OpenOrCreate` does not truncate. A
            ' longer earlier file would otherwise keep its tail after a shorter write. If the
            ' viewer still holds the file, deletion throws and the handler stops with a message.
            If File.Exists(DrevC("n") & "\Nornetix\HOStemp\" & feriesaldo_type & ".pdf") Then
                Try ' tjekker, om der er en fil med samme navn i temp mappen
                    File.Delete(DrevC("n") & "\Nornetix\HOStemp\" & feriesaldo_type & ".pdf")
                Catch ex As Exception
                    MsgBox("Planen er åben")
                    Exit Sub
                End Try

            End If

            Dim stream As New FileStream(DrevC("n") & "\Nornetix\HOStemp\" & feriesaldo_type & ".pdf", FileMode.OpenOrCreate, FileAccess.Write)

            stream.Write(data, 0, verdi)

            stream.Close()
            ' `Process.Start` on a file path opens it through the shell's association for `.pdf`.
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\" & feriesaldo_type & ".pdf")
        Else
            MsgBox("Der er ikke uploaded en feriesaldo.")
        End If
        ' Clears the dataset's tables and schema once the file has been written or the message
        ' shown.
        ds.Reset()
    End Sub
    ''' <summary>
    ''' Same flow as the holiday-balance handler, but it selects only `Afsp_Saldo` and always writes
    ''' `Afsp_Saldo.pdf`.
    ''' </summary>
    Private Sub SeAfspSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeAfspSaldoToolStripMenuItem.Click
        Dim dr As DataRow
        Dim ds As New DataSet
        ' The row is selected by the same key pair as the other handlers: the quote-doubled
        ' `Lokalnogle` and the numeric `Val(plannr)`.
        ds = connect_db.SQL_con("SELECT TOP 1 Afsp_Saldo FROM [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and id = " & Val(plannr), "Plan", "Planread1 SeAfspSaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        If ds.Tables("Plan").Rows.Count = 0 Then
            MsgBox("Der er ikke uploaded en feriesaldo. Kontakt din planlægger.")
            Exit Sub
        End If
        dr = ds.Tables("Plan").Rows(0)
        If dr.Item("Afsp_Saldo").ToString <> "" Then
            Dim data() As Byte

            data = dr.Item("Afsp_Saldo")
            Dim verdi As Long
            verdi = UBound(data) + 1

            System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            ' Deleting before writing avoids the non-truncating `OpenOrCreate` keeping stale
            ' bytes. A locked file ends the handler.
            If File.Exists(DrevC("n") & "\Nornetix\HOStemp\Afsp_Saldo.pdf") Then
                Try ' tjekker, om der er en fil med samme navn i temp mappen
                    File.Delete(DrevC("n") & "\Nornetix\HOStemp\Afsp_Saldo.pdf")
                Catch ex As Exception
                    MsgBox("Fil af samme navn er åben")
                    Exit Sub
                End Try

            End If

            Dim stream As New FileStream(DrevC("n") & "\Nornetix\HOStemp\Afsp_Saldo.pdf", FileMode.OpenOrCreate, FileAccess.Write)

            stream.Write(data, 0, verdi)

            stream.Close()
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\Afsp_Saldo.pdf")
        Else
            MsgBox("Der er ikke uploaded en feriesaldo. Kontakt din planlægger.")
        End If
    End Sub
    ''' <summary>
    ''' Same byte-to-PDF flow for the `NormSaldo` column, written to `NormSaldo.pdf`.
    ''' </summary>
    Private Sub SeNormTimeSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeNormTimeSaldoToolStripMenuItem.Click
        Dim dr As DataRow
        Dim ds As New DataSet
        ds = connect_db.SQL_con("SELECT TOP 1 NormSaldo FROM [plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and id = " & Val(plannr), "Plan", "Planread1 SeNormTimeSaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        ' Takes the first returned row directly, with no row-count check before it.
        dr = ds.Tables("Plan").Rows(0)
        If dr.Item("NormSaldo").ToString <> "" Then
            Dim data() As Byte

            data = dr.Item("NormSaldo")
            Dim verdi As Long
            verdi = UBound(data) + 1

            System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            If File.Exists(DrevC("n") & "\Nornetix\HOStemp\NormSaldo.pdf") Then
                Try ' tjekker, om der er en fil med samme navn i temp mappen
                    File.Delete(DrevC("n") & "\Nornetix\HOStemp\NormSaldo.pdf")
                Catch ex As Exception
                    MsgBox("Fil af samme navn er åben")
                    Exit Sub
                End Try

            End If

            Dim stream As New FileStream(DrevC("n") & "\Nornetix\HOStemp\NormSaldo.pdf", FileMode.OpenOrCreate, FileAccess.Write)

            stream.Write(data, 0, verdi)

            stream.Close()
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\NormSaldo.pdf")
        Else
            MsgBox("Der er ikke uploaded en Norm time saldo. Kontakt din planlægger.")
        End If
    End Sub
    ''' <summary>
    ''' Serves double-clicks on both grids. `Nr` is always read from `DataGridView1` at the hit row
    ''' index, whichever grid raised the event.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick_1(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDoubleClick, DataGridView2.MouseDoubleClick

        ' `HitTest` returns `RowIndex` -1 for the header or empty area, so those clicks are
        ' ignored.
        If sender.HitTest(e.X, e.Y).RowIndex >= 0 Then
            Dim Nr As String
            Nr = DataGridView1.Rows(sender.HitTest(e.X, e.Y).RowIndex).Cells("Nr").Value.ToString
            ' Only a double-click in column 0 opens the description.
            If CDbl(sender.HitTest(e.X, e.Y).ColumnIndex) = 0 Then
                Try
                    Dim ds2 As New DataSet
                    ds2 = connect_db.SQL_con("SELECT top 1  Navn,Beskrivelse,Beskrivelse_link,Ugedag_Beskrivelse FROM Ugeplanadmin where Aplan = " & Val(plannr) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Nr = " & Val(Nr), "Plan", "Planread1 DataGridView2_CellContentClick_1", Nothing, False, True, "", "")
                    If ds2.Tables("Plan").Rows.Count = 1 Then
                        Dim array_Beskriv() As String
                        ' `Ugedag_Beskrivelse` is split on `Chr(255)`. The weekday layout below
                        ' needs exactly 14 parts: two sets of seven days.
                        array_Beskriv = ds2.Tables("Plan").Rows(0).Item("Ugedag_Beskrivelse").ToString.Split(Chr(255))

                        ' Fourteen parts means thirteen separators, so the string's length is at
                        ' least 13. Requiring more than 13 means at least one day has text;
                        ' thirteen bare separators fall through to the free-text branch.
                        If ds2.Tables("Plan").Rows(0).Item("Ugedag_Beskrivelse").ToString.Length > 13 And array_Beskriv.Count = 14 Then
                            DGV_beskriv.Visible = True
                            Beskrivelse_tekstbox.Visible = False
                            Beskrivelse_panel.BringToFront()
                            ' The weekday panel sits 30 px above `DataGridView1` and spans its
                            ' full width.
                            Beskrivelse_panel.Top = DataGridView1.Top - 30
                            Beskrivelse_panel.Left = DataGridView1.Left
                            Beskrivelse_panel.Width = DataGridView1.Width
                            Beskrivelse_panel.Height = 60

                            DGV_beskriv.Width = Beskrivelse_panel.Width
                            DGV_beskriv.Height = 70
                            DGV_beskriv.Left = 0
                            DGV_beskriv.Top = 0
                            DGV_beskriv.Columns.Clear()
                            DGV_beskriv.Rows.Clear()

                            ' Eight columns: the name plus seven days. Each column's name and
                            ' header are its index as text.
                            For t As Integer = 0 To 7
                                DGV_beskriv.Columns.Add(t, t)
                            Next
                            ' The week number of `Ugedato` selects the half: week 10 gives 10/2 =
                            ' 5 = `Int(5)`, so parts 0–6 are used. Week 11 gives 5.5 against 5, so
                            ' parts 7–13 are used.
                            If Date2Weeknumber(datetodato(Ugedato, "")) / 2 = Int(Date2Weeknumber(datetodato(Ugedato, "")) / 2) Then
                                DGV_beskriv.Rows.Add(New String() {ds2.Tables("Plan").Rows(0).Item("Navn").ToString, array_Beskriv(0), array_Beskriv(1), array_Beskriv(2), array_Beskriv(3), array_Beskriv(4), array_Beskriv(5), array_Beskriv(6)})
                            Else
                                DGV_beskriv.Rows.Add(New String() {ds2.Tables("Plan").Rows(0).Item("Navn").ToString, array_Beskriv(7), array_Beskriv(8), array_Beskriv(9), array_Beskriv(10), array_Beskriv(11), array_Beskriv(12), array_Beskriv(13)})
                            End If

                            DGV_beskriv.Columns(0).Width = DataGridView1.Columns(0).Width
                            ' Day `t` maps to column `2t-1` of `DataGridView1`: t=1→1, t=2→3,
                            ' t=7→13. Widths and back colours are copied from those columns of the
                            ' clicked row so the strip lines up with the plan grid.
                            For t As Integer = 1 To 7
                                Dim org_col As Integer = t
                                If t > 1 Then org_col = (t * 2) - 1

                                DGV_beskriv.Columns(t).Width = DataGridView1.Columns(org_col).Width
                                DGV_beskriv.Rows(0).Cells(t).Style.BackColor = DataGridView1.Rows(sender.HitTest(e.X, e.Y).RowIndex).Cells(org_col).Style.BackColor
                            Next
                            Beskrivelse_panel.Visible = True
                            ' Row height is fitted to the text after the panel is made visible.
                            DGV_beskriv.AutoResizeRow(0)
                        ElseIf ds2.Tables("Plan").Rows(0).Item("Beskrivelse").ToString.Trim <> "" Or ds2.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                            DGV_beskriv.Visible = False
                            Beskrivelse_tekstbox.Visible = True
                            Beskrivelse_panel.BringToFront()
                            ' The text panel is placed at the clicked row's height, using the
                            ' grid-relative `e.Y`.
                            Beskrivelse_panel.Top = DataGridView1.Top + e.Y
                            Beskrivelse_panel.Left = 150
                            Beskrivelse_panel.Width = 465
                            Beskrivelse_tekstbox.Width = Beskrivelse_panel.Width - 15
                            If ds2.Tables("Plan").Rows(0).Item("Beskrivelse").ToString.Trim <> "" Then
                                Beskrivelse_tekstbox.Visible = True
                                Beskrivelse_panel.Height = 198
                                Beskrivelse_link_label.Top = 165
                                Beskrivelse_Label_for_link.Top = 167
                                Beskrivelse_luk.Top = 183
                                ' `DocumentText` is HTML, so newlines become `<br>` to keep line
                                ' breaks. The text first passes through `Indsat_link`.
                                Beskrivelse_tekstbox.DocumentText = Indsat_link(ds2.Tables("Plan").Rows(0).Item("Beskrivelse").ToString, "Link").ToString.Replace(vbNewLine, "<br>")
                                If ds2.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                                    Beskrivelse_link_label.Visible = True
                                    Beskrivelse_Label_for_link.Visible = True
                                    Beskrivelse_link_label.Text = ds2.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim
                                Else
                                    Beskrivelse_link_label.Visible = False
                                    Beskrivelse_Label_for_link.Visible = False
                                End If
                            ElseIf ds2.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim <> "" Then
                                Beskrivelse_link_label.Visible = True
                                Beskrivelse_Label_for_link.Visible = True
                                Beskrivelse_link_label.Text = ds2.Tables("Plan").Rows(0).Item("Beskrivelse_link").ToString.Trim
                                Beskrivelse_tekstbox.Visible = False
                                Beskrivelse_panel.Height = 50
                                Beskrivelse_link_label.Top = 10
                                Beskrivelse_Label_for_link.Top = 10
                                Beskrivelse_luk.Top = 30
                            End If
                            Beskrivelse_panel.Visible = True
                        End If
                    End If
                    ' Empties the lookup tables after the panel has been filled.
                    ds2.Clear()
                Catch ex As Exception
                    ' Any failure in the lookup, split indexes or layout ends up here as a
                    ' message.
                    MsgBox("Der opstod en fejl: " & ex.Message)
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only hides the panel; its contents stay until the next double-click refills them.
    ''' </summary>
    Private Sub Beskrivelse_luk_Click(sender As Object, e As EventArgs) Handles Beskrivelse_luk.Click
        Beskrivelse_panel.Visible = False
    End Sub
    Private Sub Beskrivelse_link_label_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles Beskrivelse_link_label.LinkClicked
        ' The label text, set from `Beskrivelse_link`, is opened through the shell like a file or
        ' URL.
        Process.Start(sender.text)
    End Sub
    ''' <summary>
    ''' Requires a logged-in user. The plan number is put in the request form's `Tag` before it is
    ''' shown.
    ''' </summary>
    Private Sub ForespoergselToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForespoergselToolStripMenuItem.Click, ForespørgselOmFrihedToolStripMenuItem.Click
        If logon_user IsNot Nothing Then
            Plan_forespoergsel_Bruger.Tag = plannr
            Plan_forespoergsel_Bruger.Show()
        Else
            MsgBox("Du skal logge ind, for at bruge denne funktion")
            ' Brings the login form forward; it is not shown or created here.
            Loginform.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Two passes on each move: symbol markers first, then the `Exchange_pos` markers. The first
    ''' pass that hits exits, and otherwise both popups are hidden at the end.
    ''' </summary>
    Private Sub DataGridView1_MouseMove(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseMove, DataGridView2.MouseMove
        Dim mousepos As New Point
        ' `mousepos` is in form client coordinates and is used to place popups. Hit-testing uses
        ' the grid-relative `e.X`/`e.Y`.
        mousepos = Me.PointToClient(MousePosition)

        'Symbol
        Try
            ' Entries are separated by `Chr(255)`, and each splits on `Chr(254)` into x, y and the
            ' hover text. Entries of two characters or fewer, such as an empty trailing piece, are
            ' skipped.
            Dim Symbol_pos_array() As String = Symbol_pos.Split(Chr(255))
            Dim t As Integer
            Symbol_text.Text = ""
            For t = 0 To Symbol_pos_array.Count - 1

                If Symbol_pos_array(t).Length > 2 Then
                    Dim Symbol_pos_array_sub() = Symbol_pos_array(t).Split(Chr(254))

                    ' The hot spot is a 13×13 px box with inclusive bounds. A symbol at 100,40
                    ' matches `e.X` 100–112 and `e.Y` 40–52.
                    If e.X >= CDbl(Symbol_pos_array_sub(0)) - 0 And e.X <= CDbl(Symbol_pos_array_sub(0)) + 12 Then
                        If e.Y >= CDbl(Symbol_pos_array_sub(1)) - 0 And e.Y <= CDbl(Symbol_pos_array_sub(1)) + 12 Then
                            Symbol_text.BringToFront()
                            ' `Text` was cleared before the loop, so this is true for any
                            ' non-empty symbol text. The label is re-measured and re-placed on
                            ' every move over a symbol.
                            If Symbol_text.Visible = False OrElse Symbol_text.Text <> Symbol_pos_array_sub(2) Then
                                Symbol_text.Text = Symbol_pos_array_sub(2)
                                Dim grafik As Graphics = Me.CreateGraphics
                                Symbol_text.Width = grafik.MeasureString(Symbol_text.Text, Symbol_text.Font).Width
                                grafik.Dispose()
                                ' Flips the label above the pointer when it would come within 20
                                ' px of the form's bottom.
                                If mousepos.Y + Symbol_text.Height + 20 > Me.Height Then
                                    Symbol_text.Top = mousepos.Y - Symbol_text.Height
                                Else
                                    Symbol_text.Top = mousepos.Y - 30
                                End If

                                ' Flips the label to the left of the pointer when it would run
                                ' past the form's right edge.
                                If mousepos.X + Symbol_text.Width > Me.Width Then
                                    Symbol_text.Left = mousepos.X - Symbol_text.Width
                                Else
                                    Symbol_text.Left = mousepos.X + 10
                                End If
                                Symbol_text.Visible = True
                                Symbol_text.BringToFront()
                                ToolTip1.Hide(DataGridView1)

                            End If


                            ' Leaving here skips the second pass and the hiding code at the end,
                            ' so the label stays up.
                            Exit Sub
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            ' A bad coordinate in `CDbl` or a missing field lands here; execution then continues
            ' with the second pass.
            MsgBox("Der opstod en fejl: genstart arbejdsplanen")
        End Try

        Try
            ' Entries are separated by "|" and fields by ",". Field 0 is x, field 1 is y, and
            ' field 3 indexes `Outlookaftaler`.
            Dim exchange_pos_array() As String = Exchange_pos.Split("|")

            Dim u As Integer
            ' The list box is rebuilt from empty on every move. Each hit adds one item and 67 px,
            ' so overlapping markers stack into one list.
            exchange_ListBox.Items.Clear()
            exchange_ListBox.Tag = ""
            exchange_ListBox.Height = 0
            exchange_ListBox.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

            exchange_ListBox.HorizontalScrollbar = False ' pga rod lodret streg
            exchange_ListBox.ScrollAlwaysVisible = False ' pga rod lodret streg
            For u = 0 To exchange_pos_array.Count - 1

                If exchange_pos_array(u).Length > 2 Then

                    Dim Symbol_pos_array_sub() = exchange_pos_array(u).Split(",")


                    If e.X >= CDbl(Symbol_pos_array_sub(0)) - 0 And e.X <= CDbl(Symbol_pos_array_sub(0)) + 12 Then

                        If e.Y >= CDbl(Symbol_pos_array_sub(1)) - 0 And e.Y <= CDbl(Symbol_pos_array_sub(1)) + 12 Then
                            exchange_ListBox.Width = 200 ' pga rod lodret streg

                            exchange_ListBox.Height += 67
                            ' The indexed entry splits on `Chr(254)`. Part 0 goes through
                            ' `Id1toNavn`, and parts 1–4 form two "kl:" lines. Parts 5 and 6 must
                            ' also exist, otherwise indexing throws.
                            Dim Navn_Array() As String = Outlookaftaler(CInt(Symbol_pos_array_sub(3))).ToString.Split(Chr(254))
                            Dim Emne_Array() = exchange
                            Dim z As String = Id1toNavn(Navn_Array(0))
                            Dim Emne As String = Navn_Array(1) & " kl: " & Navn_Array(2) & " - " & vbNewLine & Navn_Array(3) & " kl: " & Navn_Array(4)
                            Dim GoTo_tekst As String = Navn_Array(5)
                            Dim Ekstra_tekst As String = Navn_Array(6)
                            exchange_ListBox.Items.Add(z & vbNewLine & Emne & vbNewLine & GoTo_tekst)


                            Dim hit As DataGridView.HitTestInfo = sender.HitTest(mousepos.X + 10 - sender.Left, mousepos.Y - sender.Top) ' +10 er for at give lidt bevægelses frihed
                            ' The column becomes an offset: column 1→0 and column 13→12/2=6. For
                            ' column 4, 3/2=1.5 is rounded to even when stored in the Integer,
                            ' giving 2. Column 0 stays -1.
                            Dim uge_offset As Integer = hit.ColumnIndex - 1
                            If uge_offset > 0 Then uge_offset /= 2

                            ' The tag collects one "index;offset;row|" record per hit, for example
                            ' "5;1;3|".
                            exchange_ListBox.Tag += Symbol_pos_array_sub(3) & ";" & uge_offset & ";" & hit.RowIndex & "|"

                        End If
                    End If

                End If
            Next
            If exchange_ListBox.Items.Count > 0 Then
                ' A single item is given 2 extra px.
                If exchange_ListBox.Height = 67 Then
                    exchange_ListBox.Height += 2

                End If
                ' meget underlig opløsning pga HorizontalScrollbar 
                exchange_ListBox.HorizontalScrollbar = False ' pga rod lodret streg



                ' Near the bottom, the expression reduces to `Me.Height - 30 - Height`. With a
                ' form height of 600, a list height of 134 and a pointer Y of 520, the top becomes
                ' 436.
                If mousepos.Y + exchange_ListBox.Height + 20 > Me.Height Then
                    exchange_ListBox.Top = mousepos.Y - exchange_ListBox.Height + ((Me.Height - 30) - mousepos.Y)
                    If exchange_ListBox.Top > mousepos.Y - 29 Then exchange_ListBox.Top = mousepos.Y - 30 ' resultatet pga rod lodret streg kan være at listboxen kommer til at dække musemarkøren til at den peger med tippen
                Else
                    exchange_ListBox.Top = mousepos.Y - 30
                End If

                If mousepos.X + exchange_ListBox.Width > Me.Width Then
                    exchange_ListBox.Left = mousepos.X - exchange_ListBox.Width
                Else
                    exchange_ListBox.Left = mousepos.X
                End If

                ' Any exception while showing the list box is swallowed.
                Try
                    exchange_ListBox.Visible = True
                Catch
                End Try

                exchange_ListBox.BringToFront()

                ' Leaving here keeps the list visible by skipping the hide step below.
                Exit Sub

            End If
        Catch ex As Exception
            MsgBox("Der opstod en fejl: genstart arbejdsplanen")
        End Try
        ' Reached only when neither pass hit or a pass threw. `Refresh` repaints the grid area the
        ' popup covered.
        If Symbol_text.Visible = True Then
            Symbol_text.Visible = False
            sender.Refresh()
        End If

        If exchange_ListBox.Visible = True Then
            exchange_ListBox.Visible = False
            sender.Refresh()
        End If
    End Sub
    Private Sub DataGridView1_MouseUp(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseUp, DataGridView1.CellMouseUp, DataGridView2.MouseUp, DataGridView2.CellMouseUp
        ' Repaints the grid after every mouse or cell release.
        sender.Refresh()
    End Sub
    ''' <summary>
    ''' Needs a logged-in user. When `bw` is idle it resets the shared flags and starts the worker.
    ''' When busy, it sets `CancelOutlookAftaler` and polls `bw` 21 times, 500 ms apart (about 10.5
    ''' s), with `DoEvents` keeping the UI responsive. If the worker is still busy after that,
    ''' nothing is started.
    ''' </summary>
    Private Sub Tjek_Exchange()
        If logon_user IsNot Nothing Then


            OutlookLabel.Text = "Henter aftaler i Outlook"
            If bw.IsBusy <> True Then
                CancelOutlookAftaler = False
                Try
                    ' The week recorded here is what the busy path later compares with `Ugedato`.
                    OutlookImportetWeek = Ugedato
                    OutlookAftalerHentet = ""
                    ' A start failure, such as the worker being busy, is shown as "Fejl" in the
                    ' label.
                    bw.RunWorkerAsync()
                Catch ex As Exception
                    OutlookLabel.Text = "Fejl"
                End Try

            Else
                CancelOutlookAftaler = True
                For t As Integer = 0 To 20
                    If bw.IsBusy <> True Then
                        ' Once the worker stops, a restart happens only if `Ugedato` has moved
                        ' since the last import. The same week leaves the finished result in
                        ' place.
                        If OutlookImportetWeek = Ugedato Then
                        Else
                            Tjek_Exchange()
                        End If
                        Exit Sub
                    End If
                    Application.DoEvents()
                    Thread.Sleep(500)
                Next
            End If
        Else
            ' Without a login, the label is cleared and the hint goes into the label's tag and the
            ' `ExchangePIX` tooltip.
            OutlookLabel.Text = ""
            OutlookLabel.Tag = "Log ind for at se Outlook aftaler"
            ToolTip1.SetToolTip(ExchangePIX, "Log ind for at se Outlook aftaler")
        End If

    End Sub
End Class
