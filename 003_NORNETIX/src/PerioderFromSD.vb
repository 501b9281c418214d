''' <summary>
''' Shows the salary-system periods for one user and lets the maintainer inspect the raw record
''' behind each period. On load, it reads the user's record for the current local key. It then
''' fetches the production periods for that user's institution and service number. Overlapping
''' neighbouring periods are trimmed, and the rows are narrowed to the user's CPR string and
''' department before being shown in the grid. Each grid row keeps its decrypted or plain record
''' string in a hidden DataBin column, and entering a cell slices that fixed-width string into
''' labelled fields. UserID must be set before the form loads, because Load builds its first query
''' from it.
''' </summary>
Public Class PerioderFromSD

    ''' <summary>
    ''' Defaults to 0 and is concatenated unquoted into the first query, so it must hold the
    ''' intended user before Load runs.
    ''' </summary>
    Public UserID As Integer = 0 ' bruger ID i ALVOVIA.

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted literal, both in SQL text and in
    ''' DataTable.Select filters; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function EscapeLiteral(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    Private Sub PerioderFromSD_Load(sender As Object, e As EventArgs) Handles Me.Load

        'hent data fra SD.
        Dim ds As New DataSet
        Dim ds2 As New DataSet
        Dim ds3 As New DataSet
        Dim sql As String

        ' Every later step reads Rows(0) of the Bruger table, so this query must return at least
        ' one row for the user and local key.
        sql = "SELECT Inst,AfdKode, Tjnummer,CPRSTR,CPRBI,UserID, FatherID, Afsender,Mail,Tlf,Tlfmob,Fnr, ShowSingleSignOn,SendToMail,SendToMailSetAsRead,LocalSingleRules,OverviewPermission,Kompetence_alle,Kompetence,Exchange_Email,Egen_exchange_server,Bruger, Super, Lokal, Id1,id, Navn, Afd, Bet,Titel,Oprettet,  Plan_Ansat,AfspLocal, Aktive,SuperUser,Log,Computer FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID  where Lnogle = '" & EscapeLiteral(ParameterGrouddata.Lokalnogle) & "'  and UserID = " & UserID
        ds = connect_db.SQL_con(sql, "Bruger", "User.Vb", Nothing, False, True, "", "")

        ' Only when the local key contains this marker does the query also fetch the plain Data
        ' column. Otherwise the fallback in the display loop finds no Data column, and a row whose
        ' DataBin cannot be decrypted is skipped.
        If InStr(ParameterGrouddata.Lokalnogle, "TestKopi0001") > 0 Then
            sql = "Select   CPRSTR,CPRBIN,DataBIN, Data, Id1, Processed, Outdate, Tjnr,  InstCode, AfdCode, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet, Header,  Updated, CorrectedEndDate From Bruger_Planer_Data_SD_Production where  InstCode = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Inst").ToString) & "' AND Tjnr = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Tjnummer").ToString) & "'   order by InstCode, Tjnr, StartDate"
        Else
            sql = "Select   CPRSTR,CPRBIN,DataBIN, Id1, Processed, Outdate, Tjnr,  InstCode, AfdCode, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet, Header,  Updated, CorrectedEndDate From Bruger_Planer_Data_SD_Production where  InstCode = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Inst").ToString) & "' AND Tjnr = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Tjnummer").ToString) & "'   order by InstCode, Tjnr, StartDate"
        End If
        ds2 = connect_db.SQL_con(sql, "SD", "SDUser.Vb", Nothing, False, True, "", "")


        ' slå perioder sammen : 
        Dim Ant As Integer = 0
        ' The loop stops one row early because each row is compared with the next. With zero or
        ' one row it does not run. The ORDER BY on InstCode, Tjnr and StartDate makes neighbours
        ' share a key.
        For a As Integer = 0 To ds2.Tables(0).Rows.Count - 2
            Dim InstCode As String = ds2.Tables(0).Rows(a).Item("InstCode").ToString
            Dim Tjnr As String = ds2.Tables(0).Rows(a).Item("Tjnr").ToString
            Dim EndDate As Integer = CInt(ds2.Tables(0).Rows(a).Item("EndDate").ToString)
            ' When a period ends on or after the next one starts, its EndDate becomes the day
            ' before the next StartDate, so the two periods no longer overlap. Dates go through
            ' DatetoDato and DatotoDate to subtract the day, and Ant counts each trim.
            If InstCode = ds2.Tables(0).Rows(a + 1).Item("InstCode").ToString _
                AndAlso Tjnr = ds2.Tables(0).Rows(a + 1).Item("Tjnr").ToString _
                AndAlso EndDate >= CInt(ds2.Tables(0).Rows(a + 1).Item("StartDate").ToString) Then
                ' slå perioder sammen. 
                Dim NewEndDate As Integer = CInt(DatoHelper.DatotoDate(CStr(DatoHelper.DatetoDato(ds2.Tables(0).Rows(a + 1).Item("StartDate").ToString, "").AddDays(-1))))
                ds2.Tables(0).Rows(a).Item("EndDate") = DatoHelper.DatotoDate(CStr(DatoHelper.DatetoDato(ds2.Tables(0).Rows(a + 1).Item("StartDate").ToString, "").AddDays(-1)))
                Ant += 1
            End If
        Next

        ' Filters in memory, without a new query, narrowing the already institution- and
        ' Tjnr-limited rows to the user's CPR string and department as well.
        Dim dr() = ds2.Tables(0).Select("CPRSTR =  '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("CPRSTR").ToString) & "' and Tjnr = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Tjnummer").ToString) & "' and AfdCode = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("AfdKode").ToString) & "' and InstCode = '" & EscapeLiteral(ds.Tables("Bruger").Rows(0).Item("Inst").ToString) & "'")


        'Vis personale data
        DataGridView1.Columns.Add("Tjnr", "Tjnr")
        DataGridView1.Columns.Add("Inst", "Inst")
        DataGridView1.Columns.Add("Afsnit", "Afsnit")
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Fra", "Ansat fra")
        DataGridView1.Columns.Add("Til", "Ansat til")
        DataGridView1.Columns.Add("Beregningsregel", "Beregningsregel")
        DataGridView1.Columns.Add("Ansættelsesbrøk", "Ansættelsesbrøk")
        DataGridView1.Columns.Add("Timer", "Timer")
        ' The hidden DataBin column carries the record string that CellEnter later parses.
        DataGridView1.Columns.Add("DataBin", "DataBin")

        DataGridView1.Columns.Item("Tjnr").Width = 50
        DataGridView1.Columns.Item("Inst").Width = 40
        DataGridView1.Columns.Item("Afsnit").Width = 40
        DataGridView1.Columns.Item("Navn").Width = 180
        DataGridView1.Columns.Item("Fra").Width = 80
        DataGridView1.Columns.Item("Til").Width = 80

        DataGridView1.Columns.Item("DataBin").Visible = False

        For i As Integer = 0 To dr.Length - 1
            ' beregningsregel
            Dim brg As String
            Dim p As New PersonStructure.ai
            Dim AES As String = ""
            Try
                ' Decrypts the DataBin bytes once to fill the person structure and again to keep
                ' the raw string. A failed cast or decryption falls through to the plain Data
                ' column.
                p = PersonStructure.UdfyldStructure(TripleDES.Decrypt(CType(dr(i).Item("DataBin"), Byte())))
                AES = TripleDES.Decrypt(CType(dr(i).Item("DataBin"), Byte()))
            Catch ex As Exception
                ' Without the Data column the row cannot be read and is not shown.
                If Not dr(i).Table.Columns.Contains("Data") Then Continue For
                p = PersonStructure.UdfyldStructure(CStr(dr(i).Item("Data")))
                AES = CStr(dr(i).Item("Data"))
            End Try

            brg = dr(i).Item("Beregningsregel").ToString.Trim
            ''' start lønkatagori ændring ****************************************************
            If brg = "83238" OrElse brg = "46002" OrElse ParameterGrouddata.NeskrivOverenskomst1til081.Trim(","c).Split(","c).Any(Function(ovk) ovk <> "" AndAlso brg.StartsWith(ovk)) Then
                Dim AnsatDecimal As Integer = CInt(dr(i).Item("Ansat_decimal").ToString())
                ' This writes back into the ds2 row, so the display below uses the rescaled value.
                ' For example, "37000" gives 37000 * 30 / 37 = 30000, formatted as "30000".
                ' Math.Round uses banker's rounding by default.
                dr(i).Item("Ansat_decimal") = Math.Round(AnsatDecimal * 30 / 37).ToString("00000")
            End If
            ''' End lønkatagori ændring *****************************************************
            ' The row gets its values before it is added: Mono raises CellEnter inside Rows.Add(values)
            ' before the values are set, and CellEnter reads the record.
            Dim Row As New DataGridViewRow
            ' The fraction column inserts a point after the first digit, so "30000" shows as
            ' "3.0000", which needs at least five characters. Hours are 37 * value / 10000, so
            ' 30000 gives 111.00, formatted with two decimals in the current culture.
            Row.CreateCells(DataGridView1, dr(i).Item("Tjnr"), dr(i).Item("InstCode"), dr(i).Item("Afdcode"), p.Navn _
              , DatoHelper.DatetoDato(CStr(dr(i).Item("StartDate")), "").ToShortDateString,
                DatoHelper.DatetoDato(CStr(dr(i).Item("EndDate")), "").ToShortDateString _
               , dr(i).Item("Beregningsregel").ToString, (dr(i).Item("Ansat_decimal").ToString.Substring(0, 1) & "." & dr(i).Item("Ansat_decimal").ToString.Substring(1, 4)), FormatNumber(((37 * CInt(dr(i).Item("Ansat_decimal").ToString)) / 10000), 2), AES)
            DataGridView1.Rows.Add(Row)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the text box from the hidden record string of the entered row, reading fixed
    ''' positions. The string must be at least 207 characters long, because the last field read
    ''' starts at index 206. Positions between the listed fields are not shown.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ' Clearing first makes each cell entry replace, rather than append to, the previous
        ' record's text.
        TextBox2.Text = "" : Dim r As String : Dim AES As String = CStr(DataGridView1.Rows(e.RowIndex).Cells("DataBin").Value)
        TextBox2.Text += "Identifikation: " & AES.Substring(0, 2) & vbNewLine
        TextBox2.Text += "Version: " & AES.Substring(2, 2) & vbNewLine
        TextBox2.Text += "Tjenestenr: " & AES.Substring(4, 5) & vbNewLine
        TextBox2.Text += "Afdelingskode: " & AES.Substring(9, 4) & vbNewLine
        TextBox2.Text += "Adresse: " & AES.Substring(43, 30) & vbNewLine
        TextBox2.Text += "Postnr: " & AES.Substring(73, 4) & vbNewLine
        TextBox2.Text += "Postdistrikt: " & AES.Substring(77, 15) & vbNewLine
        TextBox2.Text += "Telefonnummer: " & AES.Substring(92, 8) & vbNewLine
        TextBox2.Text += "Måneds/timelønnet: " & AES.Substring(100, 1) & vbNewLine
        TextBox2.Text += "Tjenestekode: " & AES.Substring(101, 1) & vbNewLine
        TextBox2.Text += "Beskæftigelsesdecimal: " & AES.Substring(102, 5) & vbNewLine
        TextBox2.Text += "Ansættelsesdato: " & AES.Substring(107, 8) & vbNewLine
        TextBox2.Text += "Stilling: " & AES.Substring(125, 22) & vbNewLine
        TextBox2.Text += "Stillingskode: " & AES.Substring(147, 4) & vbNewLine
        r = AES.Substring(151, 1)
        ' A payout code of "1" is shown as "0"; any other value is shown unchanged.
        If r = "1" Then r = "0"
        TextBox2.Text += "Udbetalingsafspadseringskoden: " & r & vbNewLine
        TextBox2.Text += "Beregningsregel: " & AES.Substring(168, 20) & vbNewLine

        TextBox2.Text += "Regel aftentimer: " & AES.Substring(188, 1) & vbNewLine
        TextBox2.Text += "Regel aftentimer 8,11%: " & AES.Substring(189, 1) & vbNewLine
        TextBox2.Text += "Regel nattimer: " & AES.Substring(190, 1) & vbNewLine
        TextBox2.Text += "Regel nattimer 8,11% : " & AES.Substring(191, 1) & vbNewLine
        TextBox2.Text += "Regel lørdagstimer: " & AES.Substring(192, 1) & vbNewLine
        TextBox2.Text += "Regel søndagstimer: " & AES.Substring(193, 1) & vbNewLine
        TextBox2.Text += "Regel særlig aften/nat: " & AES.Substring(194, 1) & vbNewLine
        TextBox2.Text += "Regel SH-timer: " & AES.Substring(195, 1) & vbNewLine
        TextBox2.Text += "Regel SH-tillæg: " & AES.Substring(196, 1) & vbNewLine
        TextBox2.Text += "Kode for SH-regel : " & AES.Substring(202, 2) & vbNewLine
        TextBox2.Text += "Afviklingsperiode: " & AES.Substring(204, 2) & vbNewLine
        TextBox2.Text += "Tillad udbetaling: " & AES.Substring(206, 1) & vbNewLine

    End Sub
End Class
