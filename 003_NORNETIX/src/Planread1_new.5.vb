' A partial Windows Forms class for a weekly plan view: it handles week navigation, printing, a
' second grid that shows codes, keyboard shortcuts, sorting toggles and a background lookup of
' holidays. The date handlers point MonthCalendar1 at a date, reset nyplan and refresh Datotop and
' Ugedato from that date. Udfyld_Datagridview2_Koder reads DataGridView1 and one Ugeplan query and
' builds DataGridView2 over the same area, and F1 and SeKoder_Knap both call it to show or hide
' that grid. The handlers share form-level state such as plannr, NorneTix_Koder, Dagens_vikar,
' Sorter, SortI_Fravaer and the Helligdage array, which the background worker fills for the seven
' days starting at Datestart.
Imports Calendar.DayView
Imports Newtonsoft.Json
Imports Microsoft.Win32
Imports NORNETIX.ClassAfdelinger
Imports System.Math
Imports System.Data.SqlClient
Imports System.Security.Cryptography


Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Now carries the time of day, so the label and Ugedato use only its Date part. Ugedato takes
    ''' whatever Datomandag returns for the selected date.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        MonthCalendar1.SelectionStart = Now
        MonthCalendar1.SelectionEnd = Now
        nyplan = 0
        ' The label reads "Uge:", then the week number from Date2Weeknumber, then " - ", then the
        ' date in the current culture's short format.
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub
    ''' <summary>
    ''' A single handler serves the nine week buttons Uge0 to Uge8. The target date is read
    ''' late-bound from the Tag of the sender's Image, so every one of these buttons needs an image
    ''' whose Tag datetodato can parse.
    ''' </summary>
    Private Sub Uge0_Click(sender As Object, e As EventArgs) Handles Uge0.Click, Uge1.Click, Uge2.Click, Uge3.Click, Uge4.Click, Uge5.Click, Uge6.Click, Uge7.Click, Uge8.Click
        Dim uge As Date = Date.Now
        uge = datetodato(sender.image.tag, "")
        MonthCalendar1.SelectionStart = uge
        MonthCalendar1.SelectionEnd = uge
        nyplan = 0
        Datotop.Text = "Uge:" & Date2Weeknumber(MonthCalendar1.SelectionStart.Date) & " - " & MonthCalendar1.SelectionStart.Date
        Ugedato = Datomandag(MonthCalendar1.SelectionStart.Date)
    End Sub
    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    End Sub

    Private Sub PrintPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPersonligPlanToolStripMenuItem.Click
        ' A logged-on user counts as being on a work plan only when PlanAnsat contains a "|".
        If Logon_user Is Nothing Then
            MsgBox("Du skal først logge ind - prøv igen!!")
            Exit Sub
        End If
        If InStr(Logon_user.PlanAnsat, "|") > 0 Then
            PlanPersonlig.Show()
        Else
            MsgBox("Du er ikke oprettet på en arbejdsplan!!")
        End If

    End Sub

    Private Sub PrintDenneUgeToolStripMenuItem_Click(sender As Object, e As EventArgs)

        ' The grid that is currently shown gets printed: DataGridView2 when the code view is
        ' visible, otherwise DataGridView1.
        If Not DataGridView2.Visible Then
            DGV1 = DataGridView1
        Else
            DGV1 = DataGridView2
        End If

        ' Column widths are saved before the print and status calls so the layout can be put back
        ' afterwards. Every column named here must exist in the chosen grid, or the lookup fails.
        Dim Rumwidth As Int32 = DGV1.Columns("Rum").Width
        Dim Mandagwidth As Int32 = DGV1.Columns("Mandag").Width
        Dim Tirsdagwidth As Int32 = DGV1.Columns("Tirsdag").Width
        Dim Onsdagwidth As Int32 = DGV1.Columns("Onsdag").Width
        Dim Torsdagwidth As Int32 = DGV1.Columns("Torsdag").Width
        Dim Fredagwidth As Int32 = DGV1.Columns("Fredag").Width
        Dim Lørdagwidth As Int32 = DGV1.Columns("Lørdag").Width
        Dim Søndagwidth As Int32 = DGV1.Columns("Søndag").Width

        ' TjekStatus runs with "Print" before the print and with "PrintDone" after it, so the
        ' status change brackets the print.
        TjekStatus("Print", False)
        PrintDGVread1_new.Print_DataGridView(DGV1)
        TjekStatus("PrintDone", False)
        DGV1.Font = New Font("Microsoft Sans Serif", 8.25!)
        For Each item As DataGridViewRow In DataGridView1.Rows
            item.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!)
        Next

        ' After printing, all seven weekday columns are shown again and the saved widths are
        ' restored.
        DGV1.Columns("Mandag").Visible = True
        DGV1.Columns("Tirsdag").Visible = True
        DGV1.Columns("Onsdag").Visible = True
        DGV1.Columns("Torsdag").Visible = True
        DGV1.Columns("Fredag").Visible = True
        DGV1.Columns("Lørdag").Visible = True
        DGV1.Columns("Søndag").Visible = True

        DGV1.Columns("Rum").Width = Rumwidth
        DGV1.Columns("Mandag").Width = Mandagwidth
        DGV1.Columns("Tirsdag").Width = Tirsdagwidth
        DGV1.Columns("Onsdag").Width = Onsdagwidth
        DGV1.Columns("Torsdag").Width = Torsdagwidth
        DGV1.Columns("Fredag").Width = Fredagwidth
        DGV1.Columns("Lørdag").Width = Lørdagwidth
        DGV1.Columns("Søndag").Width = Søndagwidth


        ' Fill mode stretches the columns to the grid width. Each row is then resized to fit its
        ' contents, and j starts at 0 through default initialisation.
        DGV1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill


        Dim j As Int32
        While j < DGV1.Rows.Count
            DGV1.AutoResizeRow(j)
            j += 1
        End While

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        ' An open Maanedsplan is closed first, so the new date, plan id and filter apply to a
        ' fresh Show. AddDays(0) passes Datestart's value unchanged.
        If Maanedsplan.Created Then
            Maanedsplan.Close()
        End If
        Maanedsplan.AabenDato = Datestart.Value.AddDays(0)
        Maanedsplan.planid = plannr
        Maanedsplan.ShowOnlyAcceptPlans = ShowOnlyAcceptPlans
        Maanedsplan.Show()

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Works as a toggle: if the code grid is visible, the call only hides it. Otherwise
    ''' DataGridView2 is rebuilt from nothing on every call, laid over DataGridView1, and filled row
    ''' by row. It keeps the selected cell and can change NorneTix_Koder along the way.
    ''' </summary>
    Private Sub Udfyld_Datagridview2_Koder()
        Me.Cursor = Cursors.WaitCursor
        Dim currentColumn As Int32
        Dim currentRow As Int32
        If DataGridView2.Visible Then
            DataGridView2.Visible = False
        Else
            Try
                currentColumn = DataGridView1.CurrentCellAddress.X
                ' DataGridView1 has two columns per weekday after Rum, and DataGridView2 has one,
                ' so this maps one to the other. Integer division drops the remainder, so columns
                ' 3 and 4 give 2 and columns 5 and 6 give 3.
                If currentColumn > 1 Then currentColumn = ((currentColumn - 1) \ 2) + 1
                currentRow = DataGridView1.CurrentCellAddress.Y
            Catch

            End Try
            ' The header colours, captions and tags are copied from the DataGridView1 columns with
            ' the same weekday names. DataGridView1 must therefore have columns "Mandag" to
            ' "Søndag" as well as the raw-text columns "Mandag1" to "Søndag1" used below.
            DataGridView2.Columns.Clear()
            DataGridView2.Rows.Clear()
            DataGridView2.Columns.Add("Rum", "Funktionee")
            DataGridView2.Columns.Add("Mandag", "Mandag")
            DataGridView2.Columns.Add("Tirsdag", "Tirsdag")
            DataGridView2.Columns.Add("Onsdag", "Onsdag")
            DataGridView2.Columns.Add("Torsdag", "Torsdag")
            DataGridView2.Columns.Add("Fredag", "Fredag")
            DataGridView2.Columns.Add("Lørdag", "Lørdag")
            DataGridView2.Columns.Add("Søndag", "Søndag")
            DataGridView2.Visible = True
            DataGridView2.Top = DataGridView1.Top
            DataGridView2.Left = DataGridView1.Left
            DataGridView2.Width = DataGridView1.Width
            DataGridView2.Height = DataGridView1.Height
            DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            DataGridView2.Columns("Rum").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            DataGridView2.Columns("Mandag").HeaderCell.Style.BackColor = DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Tirsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Onsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Torsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Fredag").HeaderCell.Style.BackColor = DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Lørdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Søndag").HeaderCell.Style.BackColor = DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor

            DataGridView2.Columns("Mandag").HeaderCell.Value = DataGridView1.Columns("Mandag").HeaderCell.Value
            DataGridView2.Columns("Tirsdag").HeaderCell.Value = DataGridView1.Columns("Tirsdag").HeaderCell.Value
            DataGridView2.Columns("Onsdag").HeaderCell.Value = DataGridView1.Columns("Onsdag").HeaderCell.Value
            DataGridView2.Columns("Torsdag").HeaderCell.Value = DataGridView1.Columns("Torsdag").HeaderCell.Value
            DataGridView2.Columns("Fredag").HeaderCell.Value = DataGridView1.Columns("Fredag").HeaderCell.Value
            DataGridView2.Columns("Lørdag").HeaderCell.Value = DataGridView1.Columns("Lørdag").HeaderCell.Value
            DataGridView2.Columns("Søndag").HeaderCell.Value = DataGridView1.Columns("Søndag").HeaderCell.Value

            DataGridView2.Columns("Mandag").HeaderCell.Tag = DataGridView1.Columns("Mandag").HeaderCell.Tag
            DataGridView2.Columns("Tirsdag").HeaderCell.Tag = DataGridView1.Columns("Tirsdag").HeaderCell.Tag
            DataGridView2.Columns("Onsdag").HeaderCell.Tag = DataGridView1.Columns("Onsdag").HeaderCell.Tag
            DataGridView2.Columns("Torsdag").HeaderCell.Tag = DataGridView1.Columns("Torsdag").HeaderCell.Tag
            DataGridView2.Columns("Fredag").HeaderCell.Tag = DataGridView1.Columns("Fredag").HeaderCell.Tag
            DataGridView2.Columns("Lørdag").HeaderCell.Tag = DataGridView1.Columns("Lørdag").HeaderCell.Tag
            DataGridView2.Columns("Søndag").HeaderCell.Tag = DataGridView1.Columns("Søndag").HeaderCell.Tag

            Dim DS As New DataSet
            ' This fetches at most seven Ugeplan rows between Datestart and Dateslut for the local
            ' key and plan, ordered by date. Quotes in Lokalnogle are doubled, and plannr is
            ' forced to an integer. Later code indexes these rows by weekday 0 to 6, so it expects
            ' one row per day in order.
            DS = SQL_con("select TOP 7 * from Ugeplan where Dato >= " & datotodate(Datestart.Value) & " and Dato <= " & datotodate(Dateslut.Value) & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & CInt(plannr) & " order by Dato", "Plan", "Planread1 Udfyld_Datagridview2_Koder", Nothing, False, True, "", "")

            ' One DataGridView2 row is added for each DataGridView1 row. From here on,
            ' DataGridView2.Rows.Count - 1 serves as the index of the new row and of the matching
            ' source row.
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView2.Rows.Add("", "", "", "", "", "", "", "")
                Dim tag As String = ""
                ' The weekday index ii picks the raw-text column, Mandag1 for 0 through Søndag1
                ' for 6, and the same ii indexes Dagens_vikar, NorneTix_Koder and the query rows.
                For ii As Integer = 0 To 6
                    If ii = 0 Then tag = "Mandag1"
                    If ii = 1 Then tag = "Tirsdag1"
                    If ii = 2 Then tag = "Onsdag1"
                    If ii = 3 Then tag = "Torsdag1"
                    If ii = 4 Then tag = "Fredag1"
                    If ii = 5 Then tag = "Lørdag1"
                    If ii = 6 Then tag = "Søndag1"

                    Dim cell As String = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells(tag).Value

                    ' Codes are taken out one at a time: the text between the first "[" and the
                    ' first "]" becomes kode, and then every "[kode]" is removed, which ends the
                    ' loop. For example, "[AB] x [CD]" gives AB and leaves " x [CD]", then gives
                    ' CD and leaves " x ".
                    While InStr(cell, "[") > 0
                        Dim ii1 As Integer = cell.IndexOf("[")
                        Dim ii2 As Integer = cell.IndexOf("]")
                        Dim kode As String = cell.Substring(ii1 + 1, ii2 - ii1 - 1)
                        ' Only codes listed for this weekday in Dagens_vikar change NorneTix_Koder.
                        ' If the code is already present, the codes stored in Koder_I_Nornetix are
                        ' swapped for the substitute's codes. Otherwise the substitute's codes are
                        ' appended with a trailing comma. The change stays in the field, so it
                        ' carries into later rows and later calls.
                        If InStr(Dagens_vikar(ii), "[" & kode & "]") > 0 Then
                            If InStr(NorneTix_Koder(ii).ToString, "[" & kode & "]") > 0 Then
                                NorneTix_Koder(ii) = NorneTix_Koder(ii).ToString.Replace(Hent_Brugers_koder_i_dag(kode, DS.Tables("Plan").Rows(ii).Item("Koder_I_Nornetix").ToString), Hent_Brugers_koder_i_dag(kode, Dagens_vikar_koder(ii)))
                            Else
                                NorneTix_Koder(ii) = NorneTix_Koder(ii).ToString & Hent_Brugers_koder_i_dag(kode, Dagens_vikar_koder(ii)) & ","
                            End If
                        End If
                        cell = cell.Replace("[" & kode & "]", "")
                    End While
                Next


                ' The room text, its colour and the row height are copied, so the two grids line
                ' up row for row.
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Style.BackColor = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Style.BackColor
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height
                ' When ImportFunktioen has no value for this row, or its value has no "[", each
                ' day is converted with Konvert_Til_Koder. The call gets the raw text, that day's
                ' NorneTix_Koder, the header tag of the day's first column (1, 3, 5 … 13), plannr
                ' and the row's LookBackDays. Any "|" in the result becomes a space before
                ' trimming, so "A|B" shows as "A B". Otherwise the visible weekday text is copied
                ' unchanged.
                If ImportFunktioen(DataGridView2.Rows.Count - 1, 1) Is Nothing OrElse InStr(ImportFunktioen(DataGridView2.Rows.Count - 1, 1).ToString, "[") = 0 Then
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag1").Value,
                        NorneTix_Koder(0).ToString, DataGridView1.Columns(1).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag1").Value,
                 NorneTix_Koder(1).ToString, DataGridView1.Columns(3).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag1").Value,
                 NorneTix_Koder(2).ToString, DataGridView1.Columns(5).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag1").Value,
                 NorneTix_Koder(3).ToString, DataGridView1.Columns(7).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag1").Value,
                 NorneTix_Koder(4).ToString, DataGridView1.Columns(9).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag1").Value,
                 NorneTix_Koder(5).ToString, DataGridView1.Columns(11).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag1").Value,
                 NorneTix_Koder(6).ToString, DataGridView1.Columns(13).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Trim
                Else
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value.ToString
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value.ToString
                End If
                ' The row is first fitted to its new text and then never left shorter than the
                ' source row.
                DataGridView2.AutoResizeRow(DataGridView2.Rows.Count - 1)
                If DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height < DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height Then
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height
                End If
            Next
            ' The selection goes back to the mapped column in the same row. The -1 check skips
            ' this when DataGridView1 had no current cell.
            If currentColumn > -1 Then DataGridView2.Rows(currentRow).Cells(currentColumn).Selected = True
            If Sog.Text <> "" Then TjekStatus("0", False)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' F1 shows or hides the code grid, F10 shows or hides the log panel, and Ctrl+L clicks the
    ''' login button. Modifiers must equal Control exactly, so Ctrl+Shift+L does not match. A
    ''' form-level KeyDown sees keys pressed inside child controls only when KeyPreview is on.
    ''' </summary>
    Private Sub Plan_keydown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyValue = Keys.F1 Then
                Udfyld_Datagridview2_Koder()
            End If
            If e.KeyValue = Keys.F10 Then
                If Not Log_Panel.Visible Then
                    Log_Panel.Visible = True
                Else
                    Log_Panel.Visible = False
                End If
            End If
            If e.KeyCode = Keys.L AndAlso e.Modifiers = Keys.Control Then
                LoginButton.PerformClick()
            End If


    End Sub
    Private Sub SorterFravarCeller(Row As Integer)
        ' Each call flips the mode between "Text" and "ID", so calling twice returns to the first
        ' order.
        If SortI_Fravaer = "Text" Then SortI_Fravaer = "ID" Else SortI_Fravaer = "Text"
        ' Steps 1, 3 … 13 visit the first column of each weekday pair in the given row.
        For i = 1 To 13 Step 2
            Dim SogTextSymbolaarray() As String = SogtextSymbolExchange.Split("ÿ")
            Dim Sogtext As String = ""
            For mm = 0 To SogTextSymbolaarray.Length - 1
                ' AndAlso binds tighter than OrElse, so an entry is kept when it contains the
                ' marker Row þ i þ and also "ferie" or "orlov", in any letter case. For row 3 and
                ' column 5 the marker is "3þ5þ".
                If InStr(SogTextSymbolaarray(mm), Row & "þ" & i & "þ") > 0 AndAlso InStr(SogTextSymbolaarray(mm).ToLower, "ferie") > 0 OrElse InStr(SogTextSymbolaarray(mm), Row & "þ" & i & "þ") > 0 AndAlso InStr(SogTextSymbolaarray(mm).ToLower, "orlov") > 0 Then
                    Sogtext = Sogtext & SogTextSymbolaarray(mm)
                End If
            Next
            ' The matching entries are joined with no separator and passed to SorterCelle with the
            ' sort mode, and the cell gets the result back.
            DataGridView1.Rows(Row).Cells(i).Value = SorterCelle(DataGridView1.Rows(Row).Cells(i).Value, SortI_Fravaer, Sogtext)

        Next i
        DataGridView1.Refresh()
    End Sub

    Private Sub Sorter12()
        Me.Cursor = Cursors.WaitCursor
        ' The mode flips between Sorter1 and Sorter2, and the plan is then reloaded and refilled
        ' in that order, so the grid is rebuilt in the new sort.
        If Sorter = "Sorter1" Then Sorter = "Sorter2" Else Sorter = "Sorter1"
        Plan_Load()
        Plan_udfyld()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BGWorkerHelligdage_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWorkerHelligdage.DoWork
        ' This runs on the worker thread and covers the seven days from Datestart. Each day's
        ' entries are cleared first, so a day without a holiday ends up with empty strings.
        For d As Integer = 0 To 6
            Dim Dat As String = datotodate(Datestart.Value.AddDays(d))
            Helligdage(d, 0) = ""
            Helligdage(d, 1) = ""
            For h As Integer = 0 To ParameterMttKoder_Helligdage.Helligdagemax - 1
                ' Both the stored list and the date are wrapped in commas, so only whole entries
                ' match: ",a,b," contains ",b," but a date never matches as part of a longer
                ' entry. If several holidays match, the last one wins. Column 0 gets the holiday's
                ' first field plus a line break, and column 1 gets its third field.
                If InStr("," & ParameterMttKoder_Helligdage.Helligdage(h, 1) & ",", "," & Dat & ",") > 0 Then
                    Helligdage(d, 0) = ParameterMttKoder_Helligdage.Helligdage(h, 0) & vbCrLf
                    Helligdage(d, 1) = ParameterMttKoder_Helligdage.Helligdage(h, 2)
                End If
            Next
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Log_Panel.Visible = False
    End Sub

    Private Sub LogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogToolStripMenuItem.Click
        ' The log panel can also be opened and closed with F10 and closed with Button2.
        Log_Panel.Visible = Not Log_Panel.Visible
    End Sub

    ''' <summary>
    ''' Does the same as F1: shows the code grid, or hides it if it is already visible.
    ''' </summary>
    Private Sub SeKoder_Knap_Click(sender As Object, e As EventArgs) Handles SeKoder_Knap.Click
        Udfyld_Datagridview2_Koder()
    End Sub
End Class
