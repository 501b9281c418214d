' Each test calls one shared function directly with a small hand-built input, such as a member
' string, a template string, temp files or in-memory tables and grids, and checks the exact
' result. The tests share no state, and the two that write files use unique temp paths and delete
' them before they end.
Imports System.Data
Imports System.Windows.Forms
Imports NORNETIX

' The shared classes and modules that the plan windows call: groups, templates, SHF days,
' attachments, the day's functions and project codes.
Public Class SharedModulesTests

    <Fact>
    Public Sub Groups_CountMembersOnlyInTheirPeriod()
        ' A member without a period always counts, "[2]" runs from 20240101 to 20240131, and "[3]"
        ' is open from 20240201; the repeated "[1]" shows up once in every expected result.
        Dim m As String = "[1],[2]20240101-20240131,[3]20240201-,[1]"
        Assert.Equal("[1],[2]", Grupper.findInGroup(m, 20240110, 20240110))
        Assert.Equal("[1],[3]", Grupper.findInGroup(m, 20240201, 20240301))
        ' A range from 20240131 to 20240201 touches the last day of "[2]" and the first day of
        ' "[3]", so all three are members; an empty member string gives "".
        Assert.Equal("[1],[2],[3]", Grupper.findInGroup(m, 20240131, 20240201))
        Assert.Equal("", Grupper.findInGroup("", 20240101, 20240101))
    End Sub

    <Fact>
    Public Sub SHF_PeriodRunsFromDecemberToJuneAndCodesAreFound()
        ' A March 2024 date lies in the period from 20231201 to 20240630, while a November 2024
        ' date already maps to the coming period from 20241201 to 20250630.
        Assert.Equal(20231201, SHFDaysFunction.SHFPeriode(20240315).DateFrom)
        Assert.Equal(20240630, SHFDaysFunction.SHFPeriode(20240315).DateEnd)
        Assert.Equal(20241201, SHFDaysFunction.SHFPeriode(20241115).DateFrom)
        Assert.Equal(20250630, SHFDaysFunction.SHFPeriode(20241115).DateEnd)
        ' The last "|" field is read as the code: lowercase "shf" and "876\T\A" count as SHF, but
        ' "100" does not; "SHF" on its own is not a paid-out day, while "878" is.
        Assert.True(SHFDaysFunction.IsSHFinCode("|0800|1600|shf"))
        Assert.True(SHFDaysFunction.IsSHFinCode("|||876\T\A"))
        Assert.False(SHFDaysFunction.IsSHFinCode("|0800|1600|100"))
        Assert.True(SHFDaysFunction.IsSHFPaidOut("[5]|x|||878"))
        Assert.False(SHFDaysFunction.IsSHFPaidOut("|||SHF"))
    End Sub

    <Fact>
    Public Sub Template_GivesTheRotaDayOfTheDate()
        ' The template is the start date, then the rota length in weeks ("2"), then 14 day entries
        ' joined by Chr(255). The result swaps each entry's Chr(254) for Chr(255). 20240108 is 7
        ' days after the start, giving entry 7; 20240115 is 14 days after, which wraps to entry 0.
        Dim Dage As IEnumerable(Of String) = Enumerable.Range(0, 14).Select(Function(d) "[" & d & "]" & Chr(254) & "tekst" & d)
        Dim s As String = "20240101" & Chr(255) & "2" & Chr(255) & String.Join(Chr(255), Dage)
        Assert.Equal("[7]" & Chr(255) & "tekst7", Plan_Skabelon.Hent_bruger_fra_skabelon(s, 20240108, 1))
        Assert.Equal("[0]" & Chr(255) & "tekst0", Plan_Skabelon.Hent_bruger_fra_skabelon(s, 20240115, 1))
        Assert.Equal("", Plan_Skabelon.Hent_bruger_fra_skabelon(s, 20231231, 1))
        Assert.Equal("", Plan_Skabelon.Hent_bruger_fra_skabelon("", 20240108, 1))
    End Sub

    <Fact>
    Public Sub Attachment_IsStoredEncryptedAndReadBack()
        ' The test never creates subfolder "x", so the call with mode 0 must create it for the
        ' read below to succeed; mode 1 turns the file back into the original text.
        Dim Mappe As String = IO.Path.Combine(IO.Path.GetTempPath(), "SharedModulesTests_" & Guid.NewGuid.ToString("N"))
        Dim Fil As String = IO.Path.Combine(Mappe, "a.txt")
        IO.Directory.CreateDirectory(Mappe)
        IO.File.WriteAllText(Fil, "Hemmelig æøå")
        frmMain.Encrypt_File_and_save(Fil, 0, IO.Path.Combine(Mappe, "x", "1.encrypt"))
        Assert.DoesNotContain("Hemmelig", IO.File.ReadAllText(IO.Path.Combine(Mappe, "x", "1.encrypt")))
        frmMain.Encrypt_File_and_save(IO.Path.Combine(Mappe, "x", "1.encrypt"), 1, IO.Path.Combine(Mappe, "b.txt"))
        Assert.Equal("Hemmelig æøå", IO.File.ReadAllText(IO.Path.Combine(Mappe, "b.txt")))
        Assert.Equal("Hemmelig æøå", Vedhaft_filer.readfil_2_text(Fil))
        IO.Directory.Delete(Mappe, True)
    End Sub

    <Fact>
    Public Sub AttachmentText_IsReadFromWordDocuments()
        ' The docx holds only word/document.xml, with two runs in one paragraph; the expected "Hej
        ' verden" means the runs are joined with a space.
        Dim Fil As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".docx")
        Using z As New IO.Compression.ZipArchive(IO.File.Create(Fil), IO.Compression.ZipArchiveMode.Create)
            Using w As New IO.StreamWriter(z.CreateEntry("word/document.xml").Open())
                w.Write("<w:document xmlns:w=""urn:w""><w:body><w:p><w:r><w:t>Hej</w:t></w:r><w:r><w:t>verden</w:t></w:r></w:p></w:body></w:document>")
            End Using
        End Using
        Assert.Equal("Hej verden", Vedhaft_filer.readfil_2_text(Fil))
        ' The same bytes under a ".bin" name give "", so the reader picks the format by extension,
        ' not by content.
        IO.File.Move(Fil, Fil & ".bin")
        Assert.Equal("", Vedhaft_filer.readfil_2_text(Fil & ".bin"))
        IO.File.Delete(Fil & ".bin")
    End Sub

    <Fact>
    Public Sub FunctionsOfTheDay_AreThoseWhoseCellHoldsTheEmployee()
        Dim Admin As New DataSet, Uge As New DataSet
        Dim a As DataTable = Admin.Tables.Add("PlanAdmin")
        For Each k As String In {"Nr", "Navn", "Funktions_Start", "Funktions_Slut"}
            a.Columns.Add(k)
        Next
        a.Rows.Add("1", "Dag", "20240101", "30000101")
        a.Rows.Add("2", "Aften", "20240101", "30000101")
        a.Rows.Add("3", "Nat", "20240201", "30000101")
        Dim u As DataTable = Uge.Tables.Add("Ugeplan")
        u.Columns.Add("Dato", GetType(Integer))
        For Each k As String In {"r1", "r2", "r3"}
            u.Columns.Add(k)
        Next
        ' Columns r1 to r3 go with functions 1 to 3. For employee 4 on 20240110 only "Dag" is
        ' expected: r2's "[14]" is not taken as "[4]", and function 3 (Nat) only starts 20240201.
        ' Employee 1 matches nothing.
        u.Rows.Add(20240110, "[4] kursus[5]", "[14]", "[4]")
        u.Rows.Add(20240111, "", "[4]", "")
        Assert.Equal("Dag", MTTliste_New.paa_planen_denne_dag("20240110", "4", Admin, Uge, False))
        Assert.Equal("Aften", MTTliste_New.paa_planen_denne_dag("20240111", "4", Admin, Uge, False))
        Assert.Equal("", MTTliste_New.paa_planen_denne_dag("20240110", "1", Admin, Uge, False))
    End Sub

    <Fact>
    Public Sub ProjectCodes_NameTheFirstLineWithAnUnknownPayer()
        ' The rows are an empty one, " P1 " and "X"; the expected "3" means the empty row is
        ' skipped, " P1 " matches P1 after trimming, and the result is the 1-based number of the
        ' first unknown payer.
        Dim Koder As New DataGridView With {.AllowUserToAddRows = False}
        Koder.Columns.Add("Afd", "Afd")
        Koder.Rows.Add("")
        Koder.Rows.Add(" P1 ")
        Koder.Rows.Add("X")
        Dim Projekter As New DataGridView With {.AllowUserToAddRows = False}
        Projekter.Columns.Add("Nr", "Nr")
        Projekter.Rows.Add("P1")
        Assert.Equal("3", ProjectNumber.TjekProjectCodes(Koder, Projekter))
        Koder.Rows.RemoveAt(2)
        Assert.Equal("", ProjectNumber.TjekProjectCodes(Koder, Projekter))
    End Sub
End Class
