' Fills a balance grid beside a planning grid, running one background worker per person.
' GetSaldiBackGround shapes the grid's columns from SaldiKolonner, writes each person's Id1 into
' the row that lines up with their row in DataGridView1, and starts the workers.
' BackgroundWorker1_Completed gets back a one-row DataGridView whose Tag is the form, finds the
' rows whose Id1 matches, and copies and colours its cells. The form is late bound, so it must
' expose dgvSaldiBig, DataGridView1 and Name. Rows are matched by index, so both grids must keep
' the same row order while workers run.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Module GetSaldi

    ''' <summary>
    ''' The columns of dgvSaldiBig after Id1 for each kind, in the order BackgroundWorker1_DoWork
    ''' adds the values.
    ''' </summary>
    Private ReadOnly SaldiKolonner As New Dictionary(Of String, String()) From {
        {"SHF", {"Periode", "SHF", "Planlagt", "Udbetalt", "Ikke planlagt", "Snart frist"}},
        {"OmsorgSenior", {"Opgjort", "Seniortimer", "Planlagt", "År slut", "År", "Oms Opg.", "Omsorgsdage", "Oms. planlagt", "Oms. år slut"}},
        {"6Ferie", {"År slut", "Med løn", "Planlagt", "Uden løn", "Med løn opgjort", "Uden løn reg.", "Kompensation", "År", "Opgjort"}},
        {"Ferie", {"Saldo", "Overført", "Optjent", "Rest", "Planlagt", "Udbetalt", "Udgang md", "År slut", "Betalt ferie", "Ikke betalt", "5. uge", "6. uge", "Ferieår", "Opgjort"}},
        {"Afsp", {"Opgjort", "Saldo", "Måned", "Måned slut", "Kritisk", "Optjent", "Forbrugt", "Flex", "Aftn. 337"}}}

    ''' <summary>
    ''' Shows balance kind Type on Dat in the form's dgvSaldiBig, row by row beside its
    ''' DataGridView1: a person's Id1 stands in the row of their codes (in the wish plans, their
    ''' row; in the own wish plan, the first row for the logged-on user), and one worker per
    ''' person fills it through BackgroundWorker1_Completed. Id1 "0" counts everyone shown anew,
    ''' else only the comma-separated Id1s. Mode is not used here.
    ''' </summary>
    Public Sub GetSaldiBackGround(Type As String, Dat As Integer, Mode As Integer, Id1 As String, f As Object)
        ' Unknown kinds are ignored, so neither the columns nor any workers are touched.
        If Not SaldiKolonner.ContainsKey(Type) Then Exit Sub
        Dim g As DataGridView = f.dgvSaldiBig
        Dim Kolonner As String() = SaldiKolonner(Type)
        ' Columns are rebuilt only when the count or the first header differs; for "SHF" that
        ' means 7 columns, the hidden Id1 plus six. Columns(1) is read only when the count already
        ' matches, which guarantees at least seven columns.
        If g.Columns.Count <> Kolonner.Length + 1 OrElse g.Columns(1).HeaderText <> Kolonner(0) Then
            g.Columns.Clear()
            ' Id1 is column 0 and hidden; Completed copies values from column 1 onward and matches
            ' rows by this cell.
            g.Columns.Add("Id1", "Id1")
            g.Columns("Id1").Visible = False
            For Each k As String In Kolonner
                g.Columns.Add(k, k)
            Next
        End If
        ' With "0" all rows are rebuilt; with a list, other people's rows keep their values and
        ' only the listed people are refreshed.
        If Id1 = "0" Then g.Rows.Clear()
        Dim Grid As DataGridView = f.DataGridView1
        Dim Egen As Boolean = f.Name = "Plan_wish"
        Dim Personer As New List(Of String)
        For r As Integer = 0 To Grid.Rows.Count - 1
            ' Rows are added so that row r here lines up with row r of DataGridView1; any surplus
            ' rows already present are kept.
            If g.Rows.Count <= r Then g.Rows.Add()
            ' In Plan_wish only row 0 gets a person, the logged-on user; every other row gets ""
            ' and is skipped by the IsNumeric test below.
            Dim Person As String = If(Egen, If(r = 0 AndAlso Logon_user IsNot Nothing, CStr(Logon_user.Id1), ""), CStr(Grid.Rows(r).HeaderCell.Tag))
            ' Besides non-numeric tags, Plan_new_OversigtLon also skips rows whose header value is
            ' not Chr(255).
            If Not IsNumeric(Person) OrElse (f.Name = "Plan_new_OversigtLon" AndAlso CStr(Grid.Rows(r).HeaderCell.Value) <> Chr(255)) Then Continue For
            ' Id1 is written for every person row, listed or not, so Completed and later partial
            ' refreshes can match the row.
            g.Rows(r).Cells("Id1").Value = Person
            ' Personer holds each person once, so a person on several rows gets one worker and
            ' Completed fills all their rows; for example, Id1 "12,40" with rows for 12, 40 and 12
            ' starts two workers.
            If (Id1 = "0" OrElse Array.IndexOf(Id1.Split(","c), Person) >= 0) AndAlso Not Personer.Contains(Person) Then Personer.Add(Person)
        Next
        For Each Person As String In Personer
            Dim u As New SingleUser
            ' The user's institution, department code and employee number go into the worker
            ' argument together with the grid and the form.
            All_Users.GetSingelUserFromId1(u, Person)
            Dim w As New BackgroundWorker
            ' Each person gets a new worker, so they run side by side and finish in any order;
            ' when started from the UI thread, the completed event is raised back on it.
            AddHandler w.DoWork, AddressOf BackgroundWorker1_DoWork
            AddHandler w.RunWorkerCompleted, AddressOf BackgroundWorker1_Completed
            w.RunWorkerAsync(New ArgumentType With {.Type = Type, .Id1 = Person, .TopInst = u.TopInst, .Inst = u.Inst, .AfdCode = u.AfsCode, .EmployeeId = u.Tjnr, .Dat = Dat, .DGV = g, .Sender = f})
        Next
    End Sub


    ''' <summary>
    ''' Expects a DataGridView result with one row and an "Id1" column, tagged with the form; if the
    ''' worker failed, reading e.Result throws and the outer Catch ends the handler quietly.
    ''' </summary>
    Private Sub BackgroundWorker1_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            Dim dgvS As DataGridView = e.Result
            Dim f As Object = dgvS.Tag
            Dim Id11 As String = dgvS.Rows(0).Cells("Id1").Value.ToString
            ' By default the scan skips row 0 and stops at Count - 3, so rows r - 1 and r + 1
            ' always exist for the height and separator steps; with 10 rows it covers 1 to 7. In
            ' the wish forms it covers every row, 0 to 9.
            Dim rowsSold As Integer = 1
            Dim rowsSall As Integer = 3
            If f.name = "Plan_Wish_Planner" OrElse f.name = "Plan_wish" Then
                rowsSall = 1 ' tablo colori soltanto in saldi
                rowsSold = 0
            End If

            ' Every row with a matching Id1 is filled, not just the first one.
            For r = rowsSold To f.dgvSaldiBig.Rows.Count - rowsSall
                Try
                    If f.dgvSaldiBig Is Nothing = False AndAlso
                        f.dgvSaldiBig.Rows(r).Cells("Id1").Value Is Nothing = False AndAlso
                        Id11 = f.dgvSaldiBig.Rows(r).Cells("Id1").Value.ToString Then


                        For j = 1 To f.dgvSaldiBig.Columns.Count - 1
                            ' A result holding only the Id1 column carries no balances, so nothing
                            ' is copied.
                            If dgvS.Columns.Count = 1 Then Exit For

                            Try
                                If f.dgvSaldiBig Is Nothing = False AndAlso
                                        f.dgvSaldiBig.Rows.Count > r AndAlso
                                        f.dgvSaldiBig.ColumnCount > j Then

                                    ' Bounds are checked again against both grids, since a newer
                                    ' call may have rebuilt the columns for another kind in the
                                    ' meantime; a j past the result's columns ends the row.
                                    If f.dgvSaldiBig.Rows.Count - 1 < r OrElse
                                    f.dgvSaldiBig.Columns.Count - 1 < j OrElse
                            dgvS.Columns.Count - 1 < j Then Exit For

                                    f.dgvSaldiBig.Rows(r).Cells(j).Value = dgvS.Rows(0).Cells(j).Value

                                    'gestione tooltip
                                    f.dgvSaldiBig.Rows(r).Cells(j).ToolTipText = DatoHelper.Id1toNavn(Id11) & Chr(13) & Chr(10) & dgvS.Rows(0).Cells(j).ToolTipText

                                    ' Outside Plan_wish, row heights follow DataGridView1 to keep
                                    ' the rows aligned; Plan_Wish_Planner copies only row r
                                    ' because rowsSall is 1 there, while Plan_wish uses a fixed
                                    ' 30.
                                    If f.name <> "Plan_wish" Then
                                        If rowsSall = 3 Then
                                            f.dgvSaldiBig.Rows(r - 1).Height = f.DataGridView1.Rows(r - 1).Height
                                        End If

                                        f.dgvSaldiBig.Rows(r).Height = f.DataGridView1.Rows(r).Height
                                        If rowsSall = 3 Then
                                            f.dgvSaldiBig.Rows(r + 1).Height = f.DataGridView1.Rows(r + 1).Height
                                        End If
                                    Else
                                        f.dgvSaldiBig.Rows(r).Height = 30
                                    End If

                                    ' First pass: nonzero numeric values take the column's Tag
                                    ' colour; "/" and "," are stripped, so "1,50" and "3/5" count
                                    ' as numeric, while "0,00" is left alone.
                                    If f.dgvSaldiBig.Rows(r).Cells(j).Value Is Nothing = False Then
                                        If IsNumeric(f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString.Replace("/", "").Replace(",", "")) Then
                                            If f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString <> "0,00" Then
                                                If f.dgvSaldiBig.Columns(j).Tag Is Nothing = False Then
                                                    If f.dgvSaldiBig.Columns(j).Tag.ToString <> "" Then
                                                        f.dgvSaldiBig.Rows(r).Cells(j).Style.BackColor = f.dgvSaldiBig.Columns(j).Tag
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Negative values turn pink unless the column Tag is White; a
                                    ' missing Tag converts to an empty Color, which is not White,
                                    ' so those turn pink too.
                                    If f.dgvSaldiBig.Rows(r).Cells(j).Value Is Nothing = False AndAlso
                                        IsNumeric(f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString.Replace("/", "").Replace(",", "")) AndAlso
                                        InStr(f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString, "-") > 0 Then
                                        If CType(f.dgvSaldiBig.Columns(j).Tag, Color) <> Color.White Then
                                            f.dgvSaldiBig.Rows(r).Cells(j).Style.BackColor = Color.LightPink
                                        End If
                                    Else
                                        ' All other values are reset to white, then any value
                                        ' other than "0" and "0,00" takes the Tag colour again,
                                        ' replacing the first pass.
                                        f.dgvSaldiBig.Rows(r).Cells(j).Style.BackColor = Color.White
                                        If f.dgvSaldiBig.Rows(r).Cells(j).Value Is Nothing = False Then
                                            If IsNumeric(f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString.Replace("/", "").Replace(",", "")) Then
                                                If f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString <> "0,00" Then
                                                    If f.dgvSaldiBig.Rows(r).Cells(j).Value.ToString <> "0" Then
                                                        If f.dgvSaldiBig.Columns(j).Tag Is Nothing = False Then
                                                            If f.dgvSaldiBig.Columns(j).Tag.ToString <> "" Then
                                                                f.dgvSaldiBig.Rows(r).Cells(j).Style.BackColor = f.dgvSaldiBig.Columns(j).Tag
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    If f.name <> "Plan_Wish_Planner" AndAlso f.name <> "Plan_wish" Then
                                        ' Outside the wish forms, the cell in the row below each
                                        ' person row is painted black as a separator for every
                                        ' copied column.
                                        f.dgvSaldiBig.Rows(r + 1).Cells(j).Style.BackColor = Color.Black
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                        Next


                    End If

                Catch ex1 As Exception
                End Try
            Next

        Catch ex2 As Exception
        End Try

    End Sub
End Module
