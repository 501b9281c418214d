' Lists the stored plans for the current plan number and Lokalnogle in a grid, then lets the user
' open one plan's PDF or text by double-clicking its PDF or TXT cell. Both double-click handlers
' receive every double-click, and each acts only on its own column index, so they depend on the
' column order set in the Load handler. Each handler looks the row up again by its Id1, writes the
' content to a fixed file under the HOStemp folder and opens that file.
Imports System.IO

Public Class PDFplaner_se_alle
    Private Sub PDFplaner_se_alle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order of these columns fixes the indexes the handlers test: PDF is column 3 and TXT
        ' is column 4.
        DataGridView1.Columns.Add("Id1", "Id1")
        DataGridView1.Columns.Add("Dato", "Dato")
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("PDF", "PDF")
        DataGridView1.Columns.Add("TXT", "TXT")
        DataGridView1.Columns.Add("Indsat", "Indsat")

        Dim ds As New DataSet
        ' Single quotes in Lokalnogle are doubled so the value stays inside the SQL string
        ' literal.
        ds = SQL_con("Select Id1,Dato,Id11,IndsatTj from PDFplaner where [Plan] = " & plannr & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "MyImages", "PDFplaner_se_alle_Load", Nothing, False, True, "", "")
        For i = 0 To ds.Tables("MyImages").Rows.Count - 1
            ' The PDF and TXT cells hold fixed labels that only serve as double-click targets;
            ' Id11 is turned into a name through Id1toNavn.
            DataGridView1.Rows.Add(ds.Tables("MyImages").Rows(i).Item("Id1").ToString, ds.Tables("MyImages").Rows(i).Item("Dato").ToString, Id1toNavn(ds.Tables("MyImages").Rows(i).Item("Id11").ToString), "PDF", "TXT", ds.Tables("MyImages").Rows(i).Item("IndsatTj").ToString)
        Next
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' The header row has index -1 and is skipped, as is every column but PDF.
        If e.RowIndex < 0 Or e.ColumnIndex <> 3 Then Exit Sub
        ' The grid stays disabled during the fetch and file write, and every exit path turns it
        ' back on.
        DataGridView1.Enabled = False
        Dim ds As New DataSet
        ds = SQL_con("Select TOP 1 * from PDFplaner where Id1 = " & DataGridView1.Rows(e.RowIndex).Cells("Id1").Value & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "MyImages", "PDFplaner_se_alle_Load DataGridView1_CellContentClick", Nothing, False, True, "", "")
        If ds.Tables("MyImages").Rows.Count = 0 Then MsgBox("Kunne ikke finde filen") : DataGridView1.Enabled = True : Exit Sub
        Dim pdfRow As DataRow = ds.Tables("MyImages").Rows(0)
        ' A DBNull PDF value gives an empty string here, so it leads to the not-uploaded message.
        If pdfRow.Item("PDF").ToString <> "" Then
            Dim data() As Byte = pdfRow.Item("PDF")
            ' The byte count is the upper bound plus one, so a 1000-byte array gives 999 + 1 =
            ' 1000.
            Dim DataLenght As Int64 = UBound(data) + 1

            Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
            ' The old file is deleted first because OpenOrCreate does not truncate, which would
            ' leave stale trailing bytes from a longer file. If the delete fails, for example
            ' while a viewer holds the file open, the handler stops.
            If File.Exists(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf") Then
                Try
                    File.Delete(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf")
                Catch ex As Exception
                    MsgBox("Planen er åben")
                    DataGridView1.Enabled = True
                    Exit Sub
                End Try

            End If

            Dim fs As New IO.FileStream(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf",
                                              IO.FileMode.OpenOrCreate,
                                              IO.FileAccess.Write)
            fs.Write(data, 0, DataLenght)
            fs.Close()

            ds = Nothing

            DataGridView1.Enabled = True
            ' The file opens in whatever program the shell links to .pdf.
            Process.Start(DrevC("n") & "\Nornetix\HOStemp\Planpdf.pdf")
        Else
            MsgBox("Der er ikke uploaded arbejdsplan fra lønsystem")
        End If
        DataGridView1.Enabled = True
    End Sub
    Private Sub DataGridView1_CellContentClick_txt(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' This handler acts only on the TXT column.
        If e.RowIndex < 0 Or e.ColumnIndex <> 4 Then Exit Sub
        DataGridView1.Enabled = False
        Dim ds As New DataSet
        ds = SQL_con("Select TOP 1 * from PDFplaner where Id1 = " & DataGridView1.Rows(e.RowIndex).Cells("Id1").Value & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "MyImages", "PDFplaner_se_alle_Load DataGridView1_CellContentClick_txt", Nothing, False, True, "", "")
        If ds.Tables("MyImages").Rows.Count = 0 Then MsgBox("Kunne ikke finde filen") : DataGridView1.Enabled = True : Exit Sub
        Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp")
        Dim fs As String = DrevC("n") & "\Nornetix\HOStemp\Planpdf.txt"
        ' This StreamWriter overload overwrites an existing file, so no delete is needed here, and
        ' a null PDFtext writes an empty file.
        Dim TheWriter As New StreamWriter(fs)
        TheWriter.Write(ds.Tables("MyImages").Rows(0).Item("PDFtext").ToString)
        TheWriter.Close()
        DataGridView1.Enabled = True
        Process.Start(DrevC("n") & "\Nornetix\HOStemp\Planpdf.txt")
    End Sub
End Class
