' Partial form class that shows a read-only work plan with two grids and lets the user open stored
' balance PDFs, read function descriptions, see symbol and Outlook hints on hover, and put himself
' in or out of a function. PDF blobs and descriptions are read from the plan and Ugeplanadmin
' tables, filtered by the shared plannr and Lokalnogle values. Hover hints depend on the
' Symbol_pos and Exchange_pos strings, which hold pixel positions inside the grids. Outlook
' appointments are loaded by the BackgroundWorker bw, which Tjek_Exchange starts and New wires up.
' Tjek_Exchange waits for a busy worker and restarts it when the week has changed.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Threading
Imports System.ComponentModel
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves two menu items, and the sender's name picks which plan column is read:
    ''' MTT_Saldo or MTT_Saldo2. The same column name is used for the temp PDF file name.
    ''' </summary>
    Private Sub SeFeriesaldoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeFeriesaldoToolStripMenuItem.Click, SeFerieSaldo2ToolStripMenuItem.Click
        Dim ID As String = ""
        If sender.name = "SeFeriesaldoToolStripMenuItem" Then
            ID = "MTT_Saldo"
        End If
        If sender.name = "SeFerieSaldo2ToolStripMenuItem" Then
            ID = "MTT_Saldo2"
        End If
        Dim ds As New DataSet
        ' All columns of the first plan row are fetched, so either balance column can be read from
        ' the same row.
        ds = connect_db.SQL_con("SELECT  TOP 1 * FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & plannr, "Plan", "Plan_new SeFeriesaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        Dim db_row As DataRow = ds.Tables("Plan").Rows(0)
        ' A missing blob reads as an empty string, because DBNull.ToString returns "", so that
        ' case goes to the message branch.
        If db_row(ID).ToString <> "" Then

            Dim byt = db_row(ID)
            ' UBound gives the last index and not the length. For a 2048-byte blob it returns
            ' 2047, and the Write below adds 1 to write all 2048 bytes.
            Dim lastIndex As Long = UBound(byt)
            ' CreateDirectory does nothing if the folder already exists, so it is safe to call on
            ' every click.
            IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            ' The old file is deleted first because OpenOrCreate does not truncate. Without the
            ' delete, a shorter new PDF would keep the tail of a longer earlier one. If the delete
            ' fails, typically because a viewer still holds the file, a message is shown and
            ' nothing is written.
            If IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\" & ID & ".pdf") = True Then
                Try
                    IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp\" & ID & ".pdf")
                Catch ex As Exception
                    MsgBox("Planen er åben")
                    Exit Sub
                End Try
            End If

            Dim str As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\" & ID & ".pdf", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            str.Write(byt, 0, CType(lastIndex + 1, Integer))  'skriv data til fil

            str.Close()
            ' Opens the written file with the program Windows associates with .pdf.
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\" & ID & ".pdf")
        Else
            MsgBox("Der er ikke uploaded en feriesaldo.")
        End If
        ' Resetting the DataSet drops its tables and the blob they hold once the file has been
        ' written.
        ds.Reset()
    End Sub

    ''' <summary>
    ''' Same write-and-open steps as the balance handler, but it reads only the Afsp_Saldo column
    ''' into a fixed file name. A file with that name that is still open stops the handler before
    ''' anything is written.
    ''' </summary>
    Private Sub SeAfspSaldoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeAfspSaldoToolStripMenuItem.Click
        Dim ds As New DataSet
        ds = connect_db.SQL_con("SELECT TOP 1 Afsp_Saldo FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & plannr, "Plan", "Planread2 SeAfspSaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        Dim db_row As DataRow = ds.Tables("Plan").Rows(0)
        If db_row("Afsp_Saldo").ToString <> "" Then

            Dim byt = db_row("Afsp_Saldo")
            Dim lastIndex As Long = UBound(byt)
            IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            If IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\" & "Afsp_Saldo.pdf") = True Then
                Try
                    IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp\" & "Afsp_Saldo.pdf")
                Catch ex As Exception
                    MsgBox("Fil af samme navn er åben")
                    Exit Sub
                End Try
            End If

            Dim str As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\" & "Afsp_Saldo.pdf", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            str.Write(byt, 0, CType(lastIndex + 1, Integer))  'skriv data til fil

            str.Close()
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\" & "Afsp_Saldo.pdf")
        Else
            MsgBox("Der er ikke uploaded en feriesaldo. Kontakt din planlægger.")
        End If
    End Sub
    ''' <summary>
    ''' Same pattern again for the NormSaldo column. Each of the three handlers owns its own temp
    ''' file name, so they do not overwrite each other's PDFs.
    ''' </summary>
    Private Sub SeNormTimeSaldoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeNormTimeSaldoToolStripMenuItem.Click
        Dim ds As New DataSet
        ds = connect_db.SQL_con("SELECT TOP 1 NormSaldo FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & plannr, "Plan", "Planread2 SeNormTimeSaldoToolStripMenuItem_Click", Nothing, False, True, "", "")
        Dim db_row As DataRow = ds.Tables("Plan").Rows(0)
        If db_row("NormSaldo").ToString <> "" Then

            Dim byt = db_row("NormSaldo")
            Dim lastIndex As Long = UBound(byt)
            IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            If IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\" & "NormSaldo.pdf") = True Then
                Try
                    IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp\" & "NormSaldo.pdf")
                Catch ex As Exception
                    MsgBox("Fil af samme navn er åben")
                    Exit Sub
                End Try
            End If

            Dim str As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\" & "NormSaldo.pdf", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            str.Write(byt, 0, CType(lastIndex + 1, Integer))  'skriv data til fil

            str.Close()
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\" & "NormSaldo.pdf")
        Else
            MsgBox("Der er ikke uploaded en Norm time saldo. Kontakt din planlægger.")
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking column 0 (the function name) in either grid shows that function's
    ''' description. It is a 14-part weekly table when one exists, and otherwise free text and/or a
    ''' link.
    ''' </summary>
    Private Sub DataGridView2_CellContentClick_1(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDoubleClick, DataGridView2.MouseDoubleClick
        If sender.HitTest(e.X, e.Y).RowIndex >= 0 Then
            ' The function number is read from the Nr cell of DataGridView1 at the hit row.
            Dim sendernr As String = DataGridView1.Rows(sender.HitTest(e.X, e.Y).RowIndex).Cells("Nr").Value.ToString
            If sender.HitTest(e.X, e.Y).ColumnIndex = 0 Then
                Try
                    Dim Söversigt As New DataSet
                    Söversigt = connect_db.SQL_con("SELECT top 1  Navn,Beskrivelse,Beskrivelse_link,Ugedag_Beskrivelse FROM Ugeplanadmin where Aplan = " & plannr & " and Lnogle = '" & Lokalnogle & "' and Nr = " & sendernr, "Plan", "Planread2 DataGridView2_CellContentClick_1", Nothing, False, True, "", "")
                    If Söversigt.Tables("Plan").Rows.Count = 1 Then
                        ' Ugedag_Beskrivelse holds 14 day texts separated by Chr(255). Parts 0–6
                        ' belong to one week and parts 7–13 to the other.
                        Dim Uge_besk As String() = Söversigt.Tables("Plan").Rows(0)("Ugedag_Beskrivelse").ToString.Split(Chr(255))
                        ' The table view is used only when the split gives exactly 14 parts.
                        ' Anything else falls through to the plain description.
                        If Söversigt.Tables("Plan").Rows(0)("Ugedag_Beskrivelse").ToString.Length > 13 AndAlso Uge_besk.Count = 14 Then
                            DGV_beskriv.Visible = True
                            Beskrivelse_tekstbox.Visible = False
                            Beskrivelse_panel.BringToFront()
                            ' The panel is laid over the top of DataGridView1, 30 px above it, and
                            ' is as wide as the grid, so its columns line up with the plan's day
                            ' columns.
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
                            ' Eight columns are created: one for the function name and seven for
                            ' the days.
                            For a = 0 To 7
                                DGV_beskriv.Columns.Add(a, a)
                            Next
                            ' A week number that divides evenly by 2 is even. For example, week 12
                            ' gives 6 = Int(6), so the even week uses parts 0–6. Week 13 gives 6.5
                            ' ≠ 6, so it uses parts 7–13.
                            If Date2Weeknumber(datetodato(Ugedato, "")) / 2 = Int(Date2Weeknumber(datetodato(Ugedato, "")) / 2) Then
                                DGV_beskriv.Rows.Add(Söversigt.Tables("Plan").Rows(0)("Navn").ToString, Uge_besk(0), Uge_besk(1), Uge_besk(2), Uge_besk(3), Uge_besk(4), Uge_besk(5), Uge_besk(6))
                            Else
                                DGV_beskriv.Rows.Add(Söversigt.Tables("Plan").Rows(0)("Navn").ToString, Uge_besk(7), Uge_besk(8), Uge_besk(9), Uge_besk(10), Uge_besk(11), Uge_besk(12), Uge_besk(13))
                            End If
                            DGV_beskriv.Columns(0).Width = DataGridView1.Columns(0).Width
                            ' Each day column takes the width and colour of the matching plan
                            ' column. Day a maps to plan column k, where k = 1 for a = 1 and
                            ' otherwise k = 2a−1, so days 2..7 map to columns 3, 5, …, 13. This
                            ' matches the odd-column layout that DataGridView1_MouseClick also
                            ' relies on.
                            For a = 1 To 7
                                Dim k = a
                                If a > 1 Then k = a * 2 - 1
                                DGV_beskriv.Columns(a).Width = DataGridView1.Columns(k).Width
                                DGV_beskriv.Rows(0).Cells(a).Style.BackColor = DataGridView1.Rows(sender.HitTest(e.X, e.Y).RowIndex).Cells(k).Style.BackColor
                            Next
                            Beskrivelse_panel.Visible = True
                            DGV_beskriv.AutoResizeRow(0)
                        Else
                            ' Without a valid weekly table, the panel is shown only if there is a
                            ' description text or a link. If both are blank, nothing is shown.
                            If Söversigt.Tables("Plan").Rows(0)("Beskrivelse").ToString.Trim <> "" OrElse Söversigt.Tables("Plan").Rows(0)("Beskrivelse_link").ToString.Trim <> "" Then
                                DGV_beskriv.Visible = False
                                Beskrivelse_tekstbox.Visible = True
                                Beskrivelse_panel.BringToFront()
                                ' The panel is placed at the height of the clicked point, using
                                ' e.Y relative to DataGridView1's top.
                                Beskrivelse_panel.Top = DataGridView1.Top + e.Y
                                Beskrivelse_panel.Left = 150
                                Beskrivelse_panel.Width = 465
                                Beskrivelse_tekstbox.Width = Beskrivelse_panel.Width - 15
                                If Söversigt.Tables("Plan").Rows(0)("Beskrivelse").ToString.Trim <> "" Then
                                    Beskrivelse_tekstbox.Visible = True
                                    Beskrivelse_panel.Height = 198
                                    Beskrivelse_link_label.Top = 165
                                    Beskrivelse_Label_for_link.Top = 167
                                    Beskrivelse_luk.Top = 183
                                    ' Line breaks are turned into <br> because the text is shown
                                    ' as an HTML document. Indsat_link processes the text before
                                    ' that.
                                    Beskrivelse_tekstbox.DocumentText = Indsat_link(Söversigt.Tables("Plan").Rows(0)("Beskrivelse").ToString, "Link").ToString.Replace(vbCrLf, "<br>")
                                    If Söversigt.Tables("Plan").Rows(0)("Beskrivelse_link").ToString.Trim <> "" Then
                                        Beskrivelse_link_label.Visible = True
                                        Beskrivelse_Label_for_link.Visible = True
                                        Beskrivelse_link_label.Text = Söversigt.Tables("Plan").Rows(0)("Beskrivelse_link").ToString.Trim
                                    Else
                                        Beskrivelse_link_label.Visible = False
                                        Beskrivelse_Label_for_link.Visible = False
                                    End If
                                ElseIf Söversigt.Tables("Plan").Rows(0)("Beskrivelse_link").ToString.Trim <> "" Then
                                    Beskrivelse_link_label.Visible = True
                                    Beskrivelse_Label_for_link.Visible = True
                                    Beskrivelse_link_label.Text = Söversigt.Tables("Plan").Rows(0)("Beskrivelse_link").ToString.Trim
                                    Beskrivelse_tekstbox.Visible = False
                                    Beskrivelse_panel.Height = 50
                                    Beskrivelse_link_label.Top = 10
                                    Beskrivelse_Label_for_link.Top = 10
                                    Beskrivelse_luk.Top = 30
                                End If
                                Beskrivelse_panel.Visible = True
                            End If
                        End If
                    End If
                    ' The result set is cleared once the panel has been filled. Any exception in
                    ' the lookup is shown as a message instead of breaking the double-click.
                    Söversigt.Clear()

                Catch ex As Exception
                    MsgBox("Der opstod en fejl: " & ex.Message)
                End Try
            End If
        End If

    End Sub
    Private Sub Beskrivelse_luk_Click(sender As Object, e As EventArgs) Handles Beskrivelse_luk.Click
        Beskrivelse_panel.Visible = False
    End Sub
    Private Sub Beskrivelse_link_label_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles Beskrivelse_link_label.LinkClicked
        Dim linkText As String = CStr(sender.text).Trim
        Dim linkUri As Uri = Nothing
        If Not Uri.TryCreate(linkText, UriKind.Absolute, linkUri) Then
            Uri.TryCreate("http://" & linkText, UriKind.Absolute, linkUri)
        End If
        If linkUri IsNot Nothing AndAlso (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(linkUri.AbsoluteUri)
        End If
    End Sub
    ''' <summary>
    ''' Both menu items open the time-off request form. They pass the current plan number through
    ''' its Tag, and only a logged-on user gets the form.
    ''' </summary>
    Private Sub ForespoergselToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ForespoergselToolStripMenuItem.Click, ForespørgselOmFrihedToolStripMenuItem.Click
        If Logon_user IsNot Nothing Then
            Plan_forespoergsel_Bruger.Tag = plannr
            Plan_forespoergsel_Bruger.Show()
        Else
            MsgBox("Du skal logge ind, for at bruge denne funktion")
            Loginform.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Hover handler for both grids. It first looks for a symbol under the cursor, then for Outlook
    ''' appointments, and hides both popups when neither is hit.
    ''' </summary>
    Private Sub DataGridView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseMove, DataGridView2.MouseMove
        Dim P As New Point()
        ' P is the cursor in form coordinates and is used to place the popups. e.X and e.Y are
        ' grid-relative and are used for the hit tests.
        P = Me.PointToClient(Control.MousePosition)
        Try
            ' Symbol_pos holds entries separated by Chr(255). Each entry is "x Chr(254) y Chr(254)
            ' text", with x and y the symbol's top-left corner in grid pixels.
            Dim Symbols As String() = Symbol_pos.Split(Chr(255))
            Symbol_text.Text = ""
            For a = 0 To Symbols.Count - 1
                ' Entries of two characters or fewer are skipped, which covers the empty piece
                ' after a trailing separator.
                If Symbols(a).Length > 2 Then
                    Dim Sym_element As String() = Symbols(a).Split(Chr(254))
                    ' The hit box is 13×13 px from the stored corner. With x=40 and y=100, the
                    ' mouse at (45,108) is a hit, while (53,108) is not.
                    If e.X >= Sym_element(0) AndAlso e.X <= Sym_element(0) + 12 AndAlso e.Y >= Sym_element(1) AndAlso e.Y <= Sym_element(1) + 12 Then
                        Symbol_text.BringToFront()

                        ' The label is only rebuilt when it is hidden or shows other text, so
                        ' moving within the same symbol does not re-measure it.
                        If Symbol_text.Visible = False OrElse Symbol_text.Text <> Sym_element(2) Then
                            Symbol_text.Text = Sym_element(2)
                            Dim g As Graphics = CreateGraphics()
                            ' The label is sized to the measured width of its text.
                            Symbol_text.Width = g.MeasureString(Symbol_text.Text, Symbol_text.Font).Width
                            g.Dispose()
                            ' If the label would come within 20 px of the form's bottom, it is
                            ' drawn above the cursor instead.
                            If P.Y + Symbol_text.Height + 20 > Me.Height Then
                                Symbol_text.Top = P.Y - Symbol_text.Height
                            Else
                                Symbol_text.Top = P.Y - 30
                            End If

                            If P.X + Symbol_text.Width > Me.Width Then
                                Symbol_text.Left = P.X - Symbol_text.Width
                            Else
                                Symbol_text.Left = P.X + 10
                            End If
                            Symbol_text.Visible = True
                            Symbol_text.BringToFront()
                            ' The grid's ToolTip is hidden so it does not overlap the symbol
                            ' label.
                            ToolTip1.Hide(DataGridView1)
                        End If
                        ' Returning here keeps the Outlook list hidden while a symbol text is
                        ' shown.
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Der opstod en fejl: genstart arbejdsplanen")
        End Try
        Try
            ' Exchange_pos holds entries separated by "|". Each entry is "x,y,…,index", and field
            ' 3 indexes Outlookaftaler.
            Dim Excpoint As String() = Exchange_pos.Split("|")
            ' The list and its Tag are emptied on every move and rebuilt only from the entries
            ' under the cursor.
            exchange_ListBox.Items.Clear()
            exchange_ListBox.Tag = ""
            exchange_ListBox.Height = 0
            exchange_ListBox.Font = New Drawing.Font("Microsoft Sans Serif", 8, FontStyle.Regular)
            exchange_ListBox.HorizontalScrollbar = False
            exchange_ListBox.ScrollAlwaysVisible = False
            For a = 0 To Excpoint.Count - 1
                If Excpoint(a).Length > 2 Then
                    Dim Exc_element As String() = Excpoint(a).Split(",")
                    ' Same 13×13 px hit box as the symbols. Several appointments at one spot each
                    ' add a row.
                    If e.X >= Exc_element(0) AndAlso e.X <= Exc_element(0) + 12 AndAlso e.Y >= Exc_element(1) AndAlso e.Y <= Exc_element(1) + 12 Then
                        exchange_ListBox.Width = 200
                        ' Each hit adds 67 px of height, so two appointments give 134 px.
                        exchange_ListBox.Height += 67
                        ' The appointment record is split on Chr(254). Field 0 goes through
                        ' Id1toNavn, fields 1–4 form two date/time lines, and field 5 is added as
                        ' the last line.
                        Dim Exc_data As String() = Outlookaftaler(Exc_element(3)).ToString.Split(Chr(254))
                        Dim r As String = Id1toNavn(Exc_data(0))

                        Dim t As String = Exc_data(1) & " kl: " & Exc_data(2) & " - " & vbCrLf & Exc_data(3) & " kl: " & Exc_data(4)
                        Dim s As String = Exc_data(5)
                        Dim u As String = Exc_data(6)
                        exchange_ListBox.Items.Add(r & vbCrLf & t & vbCrLf & s)

                        ' The form point is translated into DataGridView1 coordinates and moved 10
                        ' px right before the hit test.
                        Dim RI As DataGridView.HitTestInfo = DataGridView1.HitTest(P.X + 10 - DataGridView1.Left, P.Y - DataGridView1.Top)

                        ' The column index is turned into a day number. Column 1 gives 0, column 3
                        ' gives 2/2 = 1, and column 5 gives 4/2 = 2.
                        Dim kolnr As Integer = RI.ColumnIndex - 1

                        If kolnr > 0 Then kolnr = kolnr / 2

                        ' The Tag collects one "index;day;row|" record per appointment shown.
                        exchange_ListBox.Tag += Exc_element(3) & ";" & kolnr & ";" & RI.RowIndex & "|"
                    End If
                End If
            Next
            If exchange_ListBox.Items.Count > 0 Then
                ' A single entry gets 2 px extra, giving 69 px.
                If exchange_ListBox.Height = 67 Then exchange_ListBox.Height = exchange_ListBox.Height + 2
                exchange_ListBox.HorizontalScrollbar = False
                If P.Y + exchange_ListBox.Height + 20 > Me.Height Then
                    ' Near the bottom the list is aligned to end 30 px above the form's bottom.
                    ' With Me.Height 600 and a list height of 134, Top = 600 − 30 − 134 = 436,
                    ' unless that is below P.Y − 29, in which case it is put at P.Y − 30.
                    exchange_ListBox.Top = P.Y - exchange_ListBox.Height + ((Me.Height - 30) - P.Y)
                    If exchange_ListBox.Top > P.Y - 29 Then
                        exchange_ListBox.Top = P.Y - 30
                    End If
                Else
                    exchange_ListBox.Top = P.Y - 30
                End If

                ' The list flips to the left of the cursor when it would pass the form's right
                ' edge.
                If P.X + exchange_ListBox.Width > Me.Width Then
                    exchange_ListBox.Left = P.X - exchange_ListBox.Width
                Else
                    exchange_ListBox.Left = P.X
                End If
                exchange_ListBox.Visible = True
                exchange_ListBox.BringToFront()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Der opstod en fejl: genstart arbejdsplanen")
        End Try
        ' Reached only when nothing is under the cursor. Each popup that was visible is hidden and
        ' the grid is repainted to clear it.
        If Symbol_text.Visible = True Then
            Symbol_text.Visible = False
            sender.Refresh()
        End If
        If exchange_ListBox.Visible = True Then
            exchange_ListBox.Visible = False
            sender.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Grids are repainted on every mouse up, both on the grid and on its cells.
    ''' </summary>
    Private Sub DataGridView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp, DataGridView1.CellMouseUp, DataGridView2.MouseUp, DataGridView2.CellMouseUp
        sender.Refresh()
    End Sub
    ''' <summary>
    ''' Starts the Outlook import for the week in Ugedato, or waits for a running import first.
    ''' </summary>
    Private Sub Tjek_Exchange()
        If Logon_user IsNot Nothing Then
            OutlookLabel.Text = "Henter aftaler i Outlook"
            If bw.IsBusy = False Then
                CancelOutlookAftaler = False
                Try
                    ' The imported week is recorded before the start, so the wait loop below can
                    ' tell whether the finished run matches the current week.
                    OutlookImportetWeek = Ugedato
                    OutlookAftalerHentet = ""
                    bw.RunWorkerAsync()
                Catch ex As Exception
                    OutlookLabel.Text = "Fejl"
                End Try
            Else
                ' While the worker is busy, the cancel flag is set and the worker is polled up to
                ' 21 times at 500 ms, about 10.5 s. DoEvents keeps the form responsive while it
                ' waits.
                CancelOutlookAftaler = True
                For d = 0 To 20
                    If bw.IsBusy = False Then
                        ' If the finished run already covered this week, nothing is done.
                        ' Otherwise the method calls itself to start a new run. If the worker is
                        ' still busy after the last poll, no new run is started.
                        If OutlookImportetWeek = Ugedato Then
                            Exit Sub
                        Else
                            Tjek_Exchange()
                            Exit Sub
                        End If
                    End If
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                Next
            End If
        Else
            ' Without a login, the label is cleared and the hint is given through the tooltip on
            ' ExchangePIX instead.
            OutlookLabel.Text = ""
            OutlookLabel.Tag = "Log ind for at se Outlook aftaler"
            ToolTip1.SetToolTip(ExchangePIX, "Log ind for at se Outlook aftaler")
            Exit Sub
        End If
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        bw.WorkerReportsProgress = True
        bw.WorkerSupportsCancellation = True
        ' The handlers are attached here, once per form, so each RunWorkerAsync call runs them a
        ' single time.
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.ProgressChanged, AddressOf bw_ProgressChanged
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
    End Sub
#Region "Variable til sortere"

    ''' <summary>
    ''' Name of the current sort setting.
    ''' </summary>
    Dim Sorter As String = "Sorter1"
#End Region


    Public ShowPersonPhoneNumberOnPlanReadonly As Boolean = False

    Public SogtextSymbolExchange As String = ""
    Public HideFunctionDatagridview1 As Boolean = True
    Dim SortI_Fravaer As String = "Text"
    ''' <summary>
    ''' VB array bounds are upper indexes, so (7) gives 8 slots and (6) gives 7, one per day column
    ''' of a week.
    ''' </summary>
    Dim AllePaaPlan(7) As String
    Dim NorneTix_Koder3uger(20) As String
    Dim NorneTix_Koder(6) As String
    Dim Dagens_vikar(6) As String
    Dim Dagens_vikar_koder(6) As String
    Dim dagenskoder_loaded As String = ""
    ''' <summary>
    ''' 4001 × 4 name table, indexed from 0 in both dimensions.
    ''' </summary>
    Dim navnid(4000, 3) As String
    Dim tjek As Integer = 0
    Dim myDate As Date = Now
    Dim nyplan As Integer = 0
    Public OverviewAllPermission As String = ""
    Public ShowOnlyAcceptPlans As Boolean = False
    Dim startupcheck As Integer = 0
    Dim Koder_Paa_Arbejdsplan As String = ""
    Dim Lokaler(100, 1) As String
    Dim PlanAendret(6) As String
    Dim dsAllPlanAdmin As New DataSet
    Public TaelSomAndenDag As String = ""
    Public VisAntalICelleBruger As String = ""
    Public AktivFremmode As String = ","
    Dim ImportFunktioen(500, 2) As String
    Dim contextMenuForColumn1 As New ContextMenu()

    ''' <summary>
    ''' Outlook hover positions read by DataGridView1_MouseMove, in the "x,y,…,index|" format.
    ''' </summary>
    Dim Exchange_pos As String = ""
    ''' <summary>
    ''' Symbol hover positions read by DataGridView1_MouseMove, in the Chr(255)/Chr(254) format.
    ''' </summary>
    Dim Symbol_pos As String = ""
    Dim SymbolInsertet As String = ""
    ''' <summary>
    ''' Public, so its state can be checked outside this form. Tjek_Exchange uses IsBusy to decide
    ''' whether to start or wait.
    ''' </summary>
    Public bw As BackgroundWorker = New BackgroundWorker

    ''' <summary>
    ''' Replaced by the split result of bw_DoWork, so its declared size of 1001 slots does not hold
    ''' after an import.
    ''' </summary>
    Dim exchange(1000) As String
    Dim AllowPaintPrint As Boolean = False
    Public PrintdgvHidden As String = "-"
    Public PrintdgvHiddenUsed As String = "-"
    Public PrintdgvNow As String = "-"

    ''' <summary>
    ''' Runs on the worker thread and fills exchange with the appointments for the current week and
    ''' plan, split on Chr(253).
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        bw.ReportProgress("1")
        ' OutlookUpdatePlanLock is set for the duration of the fetch. A run that finds it already
        ' set yields a single empty entry instead of fetching.
        If OutlookUpdatePlanLock = False Then
            OutlookUpdatePlanLock = True
            exchange = Er_bruger_optaget_I_Exchange(DataGridView1, navn, Maxnavnid1, datetodato(Ugedato, ""), plannr, Outlookaftaler).ToString.Split(Chr(253))
            OutlookUpdatePlanLock = False
        Else
            exchange = New String() {""}
        End If


    End Sub

    ''' <summary>
    ''' Right-click on a day cell of a plan that lets staff change it themselves (LoginButton
    ''' shown): the logged-on user can put himself in or out of the function that day, or change
    ''' his text there (Planread1_funk).
    ''' </summary>
    Private Sub DataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseClick
        If e.Button <> MouseButtons.Right OrElse Logon_user Is Nothing OrElse Not LoginButton.Visible Then Exit Sub
        Dim h As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        If h.RowIndex < 0 OrElse h.ColumnIndex < 1 OrElse h.ColumnIndex > 14 Then Exit Sub
        ' Each day spans two columns, and a click on the even one is moved back to the odd one.
        ' Column 4 gives c=3, and column 3 stays 3.
        Dim c As Integer = If(h.ColumnIndex Mod 2 = 1, h.ColumnIndex, h.ColumnIndex - 1)
        Dim Nr As String = DGV1ST(h.RowIndex).Nr
        ' The date of the day is read from the Tag of the odd column's header cell.
        Dim Dato As String = DataGridView1.Columns(c).HeaderCell.Tag.ToString
        ' The user counts as present when the cell right after the day column contains "[Id1]". A
        ' null cell is treated as "".
        Dim Med As Boolean = InStr(If(DataGridView1.Rows(h.RowIndex).Cells(c + 1).Value, "").ToString, "[" & Logon_user.Id1 & "]") > 0
        contextMenuForColumn1.MenuItems.Clear()
        ' The menu text and the first Tag field follow Med, so the same item removes a present
        ' user or inserts an absent one. The Tag packs its fields with "#", in the order shown.
        contextMenuForColumn1.MenuItems.Add(New MenuItem(If(Med, "Fjern mig", "Indsæt mig"), AddressOf Planread1_funk.InsertMe) With {.Tag = (Not Med).ToString & "#" & plannr & "#" & Logon_user.Id1 & "#" & Nr & "#" & Dato & "#False#" & OverviewAllPermission})
        ' The text item is offered only to a user already in the function, and its Tag uses "|"
        ' separators instead.
        If Med Then contextMenuForColumn1.MenuItems.Add(New MenuItem("Tekst...", AddressOf Planread1_funk.InsertMeTextAfter) With {.Tag = plannr & "|" & Logon_user.Id1 & "|" & Nr & "|" & Dato})
        contextMenuForColumn1.Show(Me, PointToClient(Control.MousePosition))
    End Sub

    ''' <summary>A click in a grid closes the open function description and room panel.</summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        ' Column 0 is left out, because a double-click there opens the description panel, and this
        ' click would close it again.
        If e.Button = MouseButtons.Left AndAlso e.ColumnIndex > 0 Then Beskrivelse_panel.Visible = False : Vis_Rum_Bookinger.Visible = False
    End Sub

    Private Sub DataGridView2_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseClick
        ' Same rule for DataGridView2, with the column found by HitTest because this is a plain
        ' mouse event.
        If e.Button = MouseButtons.Left AndAlso DataGridView2.HitTest(e.X, e.Y).ColumnIndex <> 0 Then Beskrivelse_panel.Visible = False : Vis_Rum_Bookinger.Visible = False
    End Sub

    Private Sub RumDGV_MouseClick(sender As Object, e As MouseEventArgs) Handles RumDGV.MouseClick
        Vis_Rum_Bookinger.Visible = False
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' The room panel is placed by the clicked cell, so it is closed when the grid moves.
        Vis_Rum_Bookinger.Visible = False
    End Sub
End Class
