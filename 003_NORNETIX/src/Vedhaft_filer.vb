Imports System.Data.SqlClient

''' <summary>
''' The files attached to a news item or a message (table Vedhaft: Id11 = the news or message,
''' Navn, Tekst = the file's text for searching, Nyhed = "Nyhed" or "Privat"). Each file is kept
''' encrypted as Encrypted_vedhaftninger_placering\Id1.encrypt.
''' </summary>
Public Module Vedhaft_filer
    ''' <summary>
    ''' Stores the new local files in Nyheder's file list for news item or message Id11; the rows
    ''' then point at the stored files.
    ''' </summary>
    Public Sub Upload_filer(Id11 As Integer)
        Dim Type As String = If(Nyheder.Mailpanel1.Visible, "Privat", "Nyhed")
        For Each r As DataGridViewRow In Nyheder.DGVFiler.Rows
            If r.Cells("Lokal").Value?.ToString <> "Ja" OrElse Not IO.File.Exists(r.Cells("Filplacering").Value.ToString) Then Continue For
            Dim Fil As String = r.Cells("Filplacering").Value.ToString
            Dim Id As Object = connect_db.SQL_con("INSERT INTO Vedhaft (Id11, Lnogle, Nyhed, Navn, Tekst, Dato) VALUES (@Id11, @Lnogle, @Nyhed, @Navn, @Tekst, @Dato); SELECT SCOPE_IDENTITY() AS Id1", "Id", "Upload_filer",
                {New SqlParameter("@Id11", Id11), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Nyhed", Type), New SqlParameter("@Navn", r.Cells("Filnavn").Value.ToString), New SqlParameter("@Tekst", readfil_2_text(Fil)), New SqlParameter("@Dato", CInt(datotodate(Today)))}).Tables("Id").Rows(0)("Id1")
            frmMain.Encrypt_File_and_save(Fil, 0, IO.Path.Combine(Encrypted_vedhaftninger_placering, Id.ToString & ".encrypt"))
            r.Cells("Filplacering").Value = Id.ToString
            r.Cells("Lokal").Value = "Nej"
        Next
    End Sub

    ''' <summary>
    ''' Lists news item Id11's stored files in Nyheder's file list.
    ''' </summary>
    Public Sub Udfyld_vedhaftet_fil_DGVfiler(Id11 As Integer)
        Nyheder.DGVFiler.Rows.Clear()
        Dim ds As DataSet = connect_db.SQL_con("SELECT Id1, Navn FROM Vedhaft WHERE Id11 = @Id11 AND Lnogle = @Lnogle AND Nyhed = 'Nyhed' ORDER BY Id1", "Vedhaft", "Udfyld_vedhaftet_fil_DGVfiler", {New SqlParameter("@Id11", Id11), New SqlParameter("@Lnogle", Lokalnogle)})
        For Each v As DataRow In ds.Tables("Vedhaft").Rows
            Nyheder.DGVFiler.Rows.Add(v("Navn").ToString, v("Id1").ToString, "Nej", Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"), "")
        Next
    End Sub

    ''' <summary>
    ''' The text of a file for searching: text files as they are, the text of Word, Excel and
    ''' PowerPoint files (Office Open XML), and "" for other files.
    ''' </summary>
    Public Function readfil_2_text(Fil As String) As String
        If Not IO.File.Exists(Fil) Then Return ""
        Select Case IO.Path.GetExtension(Fil).ToLower
            Case ".txt", ".csv", ".htm", ".html", ".xml", ".rtf"
                Return IO.File.ReadAllText(Fil)
            Case ".docx", ".xlsx", ".pptx"
                Dim Tekst As New Text.StringBuilder
                Using z As New IO.Compression.ZipArchive(IO.File.OpenRead(Fil))
                    For Each d In z.Entries.Where(Function(x) x.FullName.EndsWith(".xml") AndAlso (x.FullName.StartsWith("word/document") OrElse x.FullName.StartsWith("xl/sharedStrings") OrElse x.FullName.StartsWith("ppt/slides/")))
                        Using s As New IO.StreamReader(d.Open())
                            For Each t In XDocument.Parse(s.ReadToEnd).Descendants.Where(Function(x) x.Name.LocalName = "t")
                                Tekst.Append(t.Value).Append(" ")
                            Next
                        End Using
                    Next
                End Using
                Return Tekst.ToString.Trim
        End Select
        Return ""
    End Function
End Module
