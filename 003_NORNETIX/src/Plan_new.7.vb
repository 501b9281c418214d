' Shows a week plan in grids. FindForrigeUge loads the previous week's stored plan text from the
' Ugeplan table and splits it into rows of eight semicolon-separated fields in DataGridView10.
' Udfyld_Datagridview2_Koder rebuilds DataGridView2 as a same-size overlay of DataGridView1,
' filling each day cell either by copying it or by converting it through Konvert_Til_Koder.
' Nornetix_MTTKoder (one code string per weekday) and DGV1ST (per-row settings for DataGridView1)
' are shared state that is read during that fill. The fill runs only while
' Rette_efter_vist_koder_Datagridview2 is not "Nej" and sets it back to "Nej" afterwards, so a
' caller must change the flag before each refill.
Imports System.Data.SqlClient
Imports EasyByte
Imports System.Resources
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every instance of the form; seven slots, one per weekday, each passed to
    ''' Konvert_Til_Koder as the code source for its own day when DataGridView2 is filled.
    ''' </summary>
    Public Shared Nornetix_MTTKoder(6) As String
    ''' <summary>
    ''' Per-row settings for DataGridView1, looked up by the same row index as the grid; slots 0 to
    ''' 400 exist, so the fill expects no more than 401 rows. Fremmode_kategori, Hent, Hent1 and
    ''' LookBackDays decide how each DataGridView2 row is filled.
    ''' </summary>
    Public Shared DGV1ST(400) As Datagridview1Structure
    ''' <summary>
    ''' Shows the week before Datestart in DataGridView10: rebuilds the grid, loads the stored plan
    ''' text for that week and splits it into one row per function, with one cell per weekday.
    ''' </summary>
    Private Sub FindForrigeUge()
        ' Rows and columns are both cleared so a repeated call does not add a second set of
        ' columns.
        DataGridView10.Rows.Clear()
        DataGridView10.Columns.Clear()

        'Opret de første kolonner i datagridview10, Dette kan ikke gøres i designmode. Da det ikke kan lade sig gøre at generere rows
        DataGridView10.Columns.Add("Rum", "Funktion")
        DataGridView10.Columns.Add("Mandag", "Mandag")
        DataGridView10.Columns.Add("Tirsdag", "Tirsdag")
        DataGridView10.Columns.Add("Onsdag", "Onsdag")
        DataGridView10.Columns.Add("Torsdag", "Torsdag")
        DataGridView10.Columns.Add("Fredag", "Fredag")
        DataGridView10.Columns.Add("Lørdag", "Lørdag")
        DataGridView10.Columns.Add("Søndag", "Søndag")

        DataGridView10.Columns("Mandag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Tirsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Onsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Torsdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Fredag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Lørdag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView10.Columns("Søndag").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Only the day cells are locked; the Funktion column stays editable.
        DataGridView10.Columns("Mandag").ReadOnly = True
        DataGridView10.Columns("Tirsdag").ReadOnly = True
        DataGridView10.Columns("Onsdag").ReadOnly = True
        DataGridView10.Columns("Torsdag").ReadOnly = True
        DataGridView10.Columns("Fredag").ReadOnly = True
        DataGridView10.Columns("Lørdag").ReadOnly = True
        DataGridView10.Columns("Søndag").ReadOnly = True
        ' Sorting is off on all eight columns so rows keep the order in which they appear in the
        ' stored text.
        DataGridView10.Columns("Rum").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView10.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable


        Dim tabel_ugesedler As New DataSet
        Dim SQLparam(2) As SqlParameter
        ' The three parameters select the plan, the Lnogle value and the day; @Dato is seven days
        ' before Datestart, passed through datotodate.
        SQLparam(0) = New SqlParameter("@Aplan", plannr)
        SQLparam(1) = New SqlParameter("@Lokalnogle", Lokalnogle)
        SQLparam(2) = New SqlParameter("@Dato", datotodate(CStr(Datestart.Value.AddDays(-7))))

        ' Top 1 means at most one stored week is used even if several rows match; the result is
        ' read from the table named "Ugeplan" in the returned DataSet.
        tabel_ugesedler = SQL_conV2(" SELECT Top 1 Ugeplantxt, Dato FROM Ugeplan where Dato = @Dato and Lnogle = @Lokalnogle and Aplan = @Aplan", "Ugeplan", "Ugeplan_new FindForrigeUge", SQLparam, False, True, "", "")


        Dim kopi3 As String = ""

        If tabel_ugesedler.Tables("Ugeplan").Rows.Count > 0 Then
            kopi3 = tabel_ugesedler.Tables("Ugeplan").Rows(0)("Ugeplantxt").ToString

            ' InStr is 1-based, so Substring(index) starts just after the first semicolon and the
            ' first field is dropped unread. For "x;Godkendt;Kontor;..." the text becomes
            ' "Godkendt;Kontor;...", index2 is 9 and the status field is "Godkendt".
            Dim index As Integer = InStr(kopi3, ";")
            kopi3 = kopi3.Substring(index, kopi3.Length - index)
            Dim index2 As Integer = InStr(kopi3, ";")
            Dim Dette_er_frigivet As String = ""
            ' When the second field is empty (index2 = 1) or there is no semicolon at all (index2
            ' = 0), the status stays empty.
            If index2 - 1 > 0 Then
                Dette_er_frigivet = kopi3.Substring(0, index2 - 1)
            End If

            ' Only an empty or "Godkendt" status field is removed; any other value is left in
            ' place and is read below as the Funktion of the first row.
            If Dette_er_frigivet = "" Or Dette_er_frigivet = "Godkendt" Then

                kopi3 = kopi3.Substring(index2, kopi3.Length - index2)

            End If

            ' Each pass consumes one record of eight semicolon-terminated fields: the function,
            ' then Monday to Sunday. For "Kontor;8-16;8-16;8-16;8-16;8-14;;;" the row becomes
            ' Kontor, four times 8-16, 8-14 and two empty weekend cells. A remainder of seven
            ' characters or fewer ends the loop. Each record must carry all eight semicolons, so
            ' that every Substring call gets a valid length.
            Do While kopi3.Length > 7

                index = InStr(kopi3, ";")
                ' CRLF is stripped from the function name only; the day texts keep any line
                ' breaks.
                Dim Rum As String = kopi3.Substring(0, index - 1).Replace(vbCrLf, "")
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim Mandag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim Tirsdag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim Onsdag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim Torsdag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim fredag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim lørdag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                index = InStr(kopi3, ";")
                Dim Søndag As String = kopi3.Substring(0, index - 1)
                kopi3 = kopi3.Substring(index, kopi3.Length - index)

                ' AllCells lets each row grow to show multi-line day text.
                Me.DataGridView10.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                DataGridView10.Rows.Add(Rum, Mandag, Tirsdag, Onsdag, Torsdag, fredag, lørdag, Søndag)

            Loop
        End If


        ' Headers are set after the query, so they show the dates even when no stored week is
        ' found. Monday is Datestart minus 7 days and Sunday is Datestart minus 1, matching the
        ' @Dato used for the lookup.
        DataGridView10.Columns("Mandag").HeaderCell.Value = "Mandag " & vbCrLf & CStr(Datestart.Value.AddDays(-7).Date)
        DataGridView10.Columns("Tirsdag").HeaderCell.Value = "Tirsdag " & vbCrLf & CStr(Datestart.Value.AddDays(-6).Date)
        DataGridView10.Columns("Onsdag").HeaderCell.Value = "Onsdag " & vbCrLf & CStr(Datestart.Value.AddDays(-5).Date)
        DataGridView10.Columns("Torsdag").HeaderCell.Value = "Torsdag " & vbCrLf & CStr(Datestart.Value.AddDays(-4).Date)
        DataGridView10.Columns("Fredag").HeaderCell.Value = "Fredag " & vbCrLf & CStr(Datestart.Value.AddDays(-3).Date)
        DataGridView10.Columns("Lørdag").HeaderCell.Value = "Lørdag " & vbCrLf & CStr(Datestart.Value.AddDays(-2).Date)
        DataGridView10.Columns("Søndag").HeaderCell.Value = "Søndag " & vbCrLf & CStr(Datestart.Value.AddDays(-1).Date)
        ' Reset empties the DataSet once its rows have been copied into the grid.
        tabel_ugesedler.Reset()
    End Sub
    ''' <summary>
    ''' Handles both the Oversigt and the ToolStripMenuItem3 menu items.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles Oversigt.Click, ToolStripMenuItem3.Click
        Me.Cursor = Cursors.WaitCursor
        ' An open Maanedsplan is closed first, so the date and plan id below are set before the
        ' form is shown again.
        If Maanedsplan.Created Then Maanedsplan.Close()
        ' AddDays(0) passes Datestart's date and time unchanged.
        Maanedsplan.AabenDato = Datestart.Value.AddDays(0)
        Maanedsplan.planid = CStr(plannr)
        Maanedsplan.Show()
        Maanedsplan.BringToFront()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rebuilds DataGridView2 as an overlay of DataGridView1 with one row per DataGridView1 row,
    ''' showing for each weekday either the cell text itself or the codes derived from it.
    ''' </summary>
    Sub Udfyld_Datagridview2_Koder()

        ' Scroll position and current cell are saved before the rows are cleared, so they can be
        ' restored after the refill.
        Dim Top_placering_Datagridview2 As Integer = DataGridView2.FirstDisplayedScrollingRowIndex
        Dim Row_Placering_Datagridview2 As Integer = DataGridView2.CurrentCellAddress.Y
        Dim Column_placering_Datagridview2 As Integer = DataGridView2.CurrentCellAddress.X

        ' The guard flag is set to "Nej" at the end of every completed fill, so each refill needs
        ' the flag changed first.
        If Rette_efter_vist_koder_Datagridview2 = "Nej" Then Exit Sub

        DataGridView2.Rows.Clear()
        ' Nornetix_MTTKoder must hold at least seven entries that are not Nothing, with indexes 0
        ' to 6 for Monday to Sunday. If none has three or more characters, the rows stay cleared
        ' and the flag is not set to "Nej", so the next call tries again.
        If Nornetix_MTTKoder(0).Length >= 3 Or Nornetix_MTTKoder(1).Length >= 3 Or Nornetix_MTTKoder(2).Length >= 3 Or Nornetix_MTTKoder(3).Length >= 3 Or Nornetix_MTTKoder(4).Length >= 3 Or Nornetix_MTTKoder(5).Length >= 3 Or Nornetix_MTTKoder(6).Length >= 3 Then

            ' Udfylder_datagridview2 is "Ja" while the rows are being built and is set back to
            ' "Nej" at the end.
            Udfylder_datagridview2 = "Ja"
            DataGridView2.Columns.Clear()

            'Opret de første kolonner i datagridview2, Dette kan ikke gøres i designmode. Da det ikke kan lade sig gøre at generere rows
            DataGridView2.Columns.Add("Rum", "Funktion")
            DataGridView2.Columns.Add("Mandag", "Mandag")
            DataGridView2.Columns.Add("Tirsdag", "Tirsdag")
            DataGridView2.Columns.Add("Onsdag", "Onsdag")
            DataGridView2.Columns.Add("Torsdag", "Torsdag")
            DataGridView2.Columns.Add("Fredag", "Fredag")
            DataGridView2.Columns.Add("Lørdag", "Lørdag")
            DataGridView2.Columns.Add("Søndag", "Søndag")
            ' The hidden Adskild column is why each row added below carries nine values.
            DataGridView2.Columns.Add("Adskild", "Adskild")
            DataGridView2.Columns("Adskild").Visible = False

            DataGridView2.Columns("Mandag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Tirsdag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Onsdag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Torsdag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Fredag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Lørdag").SortMode = DataGridViewColumnSortMode.NotSortable
            DataGridView2.Columns("Søndag").SortMode = DataGridViewColumnSortMode.NotSortable

            ' DataGridView2 takes DataGridView1's position and size, so it lies exactly over it.
            ' The header texts, colors and widths copied next keep the columns aligned, which
            ' needs DataGridView1 to have columns with these names.
            DataGridView2.Top = DataGridView1.Top
            DataGridView2.Left = DataGridView1.Left
            DataGridView2.Width = DataGridView1.Width
            DataGridView2.Height = DataGridView1.Height

            DataGridView2.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
            DataGridView2.Columns("Rum").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft


            DataGridView2.Columns("Mandag").HeaderCell.Value = DataGridView1.Columns("Mandag").HeaderCell.Value
            DataGridView2.Columns("Tirsdag").HeaderCell.Value = DataGridView1.Columns("Tirsdag").HeaderCell.Value
            DataGridView2.Columns("Onsdag").HeaderCell.Value = DataGridView1.Columns("Onsdag").HeaderCell.Value
            DataGridView2.Columns("Torsdag").HeaderCell.Value = DataGridView1.Columns("Torsdag").HeaderCell.Value
            DataGridView2.Columns("Fredag").HeaderCell.Value = DataGridView1.Columns("Fredag").HeaderCell.Value
            DataGridView2.Columns("Lørdag").HeaderCell.Value = DataGridView1.Columns("Lørdag").HeaderCell.Value
            DataGridView2.Columns("Søndag").HeaderCell.Value = DataGridView1.Columns("Søndag").HeaderCell.Value

            DataGridView2.Columns("Mandag").HeaderCell.Style.BackColor = DataGridView1.Columns("Mandag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Tirsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Tirsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Onsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Onsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Torsdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Torsdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Fredag").HeaderCell.Style.BackColor = DataGridView1.Columns("Fredag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Lørdag").HeaderCell.Style.BackColor = DataGridView1.Columns("Lørdag").HeaderCell.Style.BackColor
            DataGridView2.Columns("Søndag").HeaderCell.Style.BackColor = DataGridView1.Columns("Søndag").HeaderCell.Style.BackColor

            DataGridView2.Columns("Rum").Width = DataGridView1.Columns("Rum").Width
            DataGridView2.Columns("Mandag").Width = DataGridView1.Columns("Mandag").Width
            DataGridView2.Columns("Tirsdag").Width = DataGridView1.Columns("Tirsdag").Width
            DataGridView2.Columns("Onsdag").Width = DataGridView1.Columns("Onsdag").Width
            DataGridView2.Columns("Torsdag").Width = DataGridView1.Columns("Torsdag").Width
            DataGridView2.Columns("Fredag").Width = DataGridView1.Columns("Fredag").Width
            DataGridView2.Columns("Lørdag").Width = DataGridView1.Columns("Lørdag").Width
            DataGridView2.Columns("Søndag").Width = DataGridView1.Columns("Søndag").Width

            ' Because the rows were cleared above, Rows.Count - 1 is the row just added and equals
            ' cc. Each DataGridView2 row, DataGridView1 row and DGV1ST entry therefore share one
            ' index.
            Dim cc As Integer = 0
            Do Until cc >= DataGridView1.Rows.Count
                DataGridView2.Rows.Add("", "", "", "", "", "", "", "", "")
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Rum").Value
                DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height

                '****Opdater kun titel, hvis der ikke er navne i forvejen. **** Fejlsikring hvis der skrives et navn i kolonnerne. Må ej overskrive aftpkkernavn...
                If DGV1ST(DataGridView2.Rows.Count - 1).Fremmode_kategori = "-1" Then

                    ' A Fremmode_kategori of "-1" copies DataGridView1's day values as they are,
                    ' without conversion.
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value

                Else

                    ' When both Hent and Hent1 are set, the day text is copied as a string;
                    ' ToString needs each DataGridView1 day cell to hold a value.
                    If DGV1ST(DataGridView2.Rows.Count - 1).Hent <> "" AndAlso DGV1ST(DataGridView2.Rows.Count - 1).Hent1 <> "" Then
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value.ToString
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value.ToString
                    Else
                        ' Otherwise the codes are built from the hidden "<day>1" columns. Day k
                        ' (Monday = 0) uses Nornetix_MTTKoder(k) and the header Tag of
                        ' DataGridView1 column 2k+1. For example, Wednesday (k = 2) reads column
                        ' 5. Pipe characters become spaces and the result is trimmed.
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Mandag1").Value, Nornetix_MTTKoder(0), DataGridView1.Columns(1).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Tirsdag1").Value, Nornetix_MTTKoder(1), DataGridView1.Columns(3).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Onsdag1").Value, Nornetix_MTTKoder(2), DataGridView1.Columns(5).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Torsdag1").Value, Nornetix_MTTKoder(3), DataGridView1.Columns(7).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Fredag1").Value, Nornetix_MTTKoder(4), DataGridView1.Columns(9).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Lørdag1").Value, Nornetix_MTTKoder(5), DataGridView1.Columns(11).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim
                        DataGridView2.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag").Value = Konvert_Til_Koder(DataGridView1.Rows(DataGridView2.Rows.Count - 1).Cells("Søndag1").Value, Nornetix_MTTKoder(6), DataGridView1.Columns(13).HeaderCell.Tag, plannr, DGV1ST(DataGridView2.Rows.Count - 1).LookBackDays, True).ToString.Replace("|", " ").Replace("|", " ").Replace("|", " ").Trim

                    End If

                End If

                ' Each row first fits its own content and is then raised to at least the
                ' DataGridView1 row height, so the overlay lines up. A 22-pixel fit under a
                ' 40-pixel row becomes 40, while a 60-pixel fit stays 60.
                DataGridView2.AutoResizeRow(DataGridView2.Rows.Count - 1)

                If DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height < DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height Then
                    DataGridView2.Rows(DataGridView2.Rows.Count - 1).Height = DataGridView1.Rows(DataGridView2.Rows.Count - 1).Height
                End If


                cc += 1
            Loop

            ' The empty Catch lets the fill finish and the flags below be reset when the saved
            ' position no longer fits. Examples are a current-cell index of -1 when no cell was
            ' current, or a row past the new row count.
            Try
                ' While hidden, DataGridView2 follows DataGridView1's scroll position; while
                ' visible, it returns to where the user was and reselects the saved cell.
                If DataGridView2.Visible = False Then
                    DataGridView2.FirstDisplayedScrollingRowIndex = DataGridView1.FirstDisplayedScrollingRowIndex
                Else
                    DataGridView2.FirstDisplayedScrollingRowIndex = Top_placering_Datagridview2
                    DataGridView2.Rows(Row_Placering_Datagridview2).Cells(Column_placering_Datagridview2).Selected = True
                End If


            Catch
            End Try


            Rette_efter_vist_koder_Datagridview2 = "Nej"
            Udfylder_datagridview2 = "Nej"

        End If
    End Sub
    ''' <summary>
    ''' Any scroll of DataGridView2 hides Panel1.
    ''' </summary>
    Public Sub Datagridview2_scroll() Handles DataGridView2.Scroll
        Panel1.Visible = False
    End Sub

End Class
