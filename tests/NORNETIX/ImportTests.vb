Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX
Imports UglyToad.PdfPig.Content
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer

''' <summary>
''' The week plan's import of the payroll list on the sample department, loaded under a random key into a database
''' of its own, behind the licence, with anne logged in: "Indsæt PDF plan" (the "..." button) with a PDF whose lines
''' are a person's Tj number and the seven days "label,from,to,code" ("/,,,/" a day off), a table row each, and
''' below them the week they belong to, "uge N, YYYY". This week Anne works the day shift on Monday, Bo the
''' evening shift on Monday and Sunday.
''' </summary>
Public Class ImportTests
    ' The import confirms the week; its people are in the week's functions by their labels (Tilhorende_koder), their
    ' codes in User_Codes, and "Se tidligere planer" (the backup written when Egne data is closed) shows them.
    <Fact>
    Public Sub The_imported_week_is_in_the_plan_and_its_backup()
        StandIn.SqlServer()
        StandIn.Soap()
        Dim r = CType(StandIn.InDomain(GetType(ImportJobs), "NorneTix.exe.config", "Importer", "T" & Guid.NewGuid.ToString("N")), String())
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        Dim Uge = DatoHelper.Date2Weeknumber(Mandag) & ", " & Mandag.AddDays(3).Year
        Assert.Equal({"Besked: Planen er opdateret fra " & Uge & " og frem til " & Uge, "Plan: Dagvagt |ANNE||||||", "Plan: Aftenvagt |BO||||||BO",
                      "Koder: D|0700|1500|D /|||/", "Koder: A|1500|2300|A A|1500|2300|A", "Backup: Dagvagt |ANNE||||||", "Backup: Aftenvagt |BO||||||BO"}, r)
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain with the program's config.</summary>
Public Class ImportJobs
    Inherits MarshalByRefObject

    Private ReadOnly Fil As String = Path.Combine(Path.GetTempPath(), "ImportTests-" & Guid.NewGuid.ToString("N") & ".pdf")
    Private ReadOnly Linjer As New List(Of String)
    Private Importerer As Boolean
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    ''' <summary>
    ''' Message boxes are answered OK, and noted from the import on; the open dialog (under Mono a form of the dialog's
    ''' own) gets the PDF typed as file name and its open button; the import's choice of people is confirmed; own data
    ''' are closed.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                If Importerer Then Linjer.Add("Besked: " & Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            ElseIf f.Tag Is Nothing AndAlso Fildialog(f, Fil) Then
                f.Tag = "set"
            ElseIf TypeOf f Is Indsatplan_Update_from_to AndAlso f.Tag Is Nothing Then
                f.Tag = "set"
                CType(Ctl(f, "OK"), Button).PerformClick()
            ElseIf TypeOf f Is RedigerData Then
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>The payroll list of the week of Mandag: a table row a person, the week under it.</summary>
    Private Sub Lonliste(Mandag As Date)
        Dim b As New PdfDocumentBuilder
        Dim Skrift = b.AddStandard14Font(Standard14Font.Helvetica)
        Dim Side = b.AddPage(PageSize.A4, False)
        Dim y = 500
        Dim Fri = "/,,,/"
        For Each Celler In {({"10001", "D,0700,1500,D", Fri, Fri, Fri, Fri, Fri, Fri}), ({"10002", "A,1500,2300,A", Fri, Fri, Fri, Fri, Fri, "A,1500,2300,A"})}
            For i = 0 To 7
                Side.AddText(Celler(i), 8, New PdfPoint(30 + i * 100, y), Skrift)
            Next
            y -= 20
        Next
        Side.AddText("uge " & DatoHelper.Date2Weeknumber(Mandag) & ", " & Mandag.AddDays(3).Year, 8, New PdfPoint(30, y), Skrift)
        File.WriteAllBytes(Fil, b.Build())
    End Sub

    ''' <summary>The rows of a grid's columns, the function's name and the days, joined by "|".</summary>
    Private Shared Function Raekker(g As DataGridView, Kolonner As IEnumerable(Of Integer)) As IEnumerable(Of String)
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", Kolonner.Select(Function(c) CStr(x.Cells(c).Value))))
    End Function

    Public Function Importer(Key As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Linjer.Add("Fejl: " & e.Exception.Message)
        Eksempel("ImportTests", Key)
        Dim Backup = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Nornetix", "HOStemp", "Planertxt")
        If Directory.Exists(Backup) Then Directory.Delete(Backup, True)
        Lonliste(DatoHelper.FindFirstDateInWeek(Today))
        Closer.Start()
        Try
            LogInd(Key)
            Dim n = NORNETIX.My.MyProject.Forms.Nyheder
            Item(CType(Ctl(n, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
            Vent(1500)
            Dim p = NORNETIX.My.MyProject.Forms.Plan_new
            Importerer = True
            CType(Ctl(p, "uploadplanknap"), Button).PerformClick()
            Vent(500)
            Linjer.AddRange(Raekker(p.DataGridView1, {0, 1, 3, 5, 7, 9, 11, 13}).Select(Function(x) "Plan: " & x))
            Linjer.AddRange(Sql("SELECT Day1Nornetix, Day7Nornetix FROM User_Codes ORDER BY Tjnr").Rows.Cast(Of DataRow).Select(Function(x) "Koder: " & x(0).ToString & " " & x(1).ToString))
            CType(Ctl(n, "EgneDataToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            CType(Ctl(p, "SeTidligerePlanerToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Vent(500)
            Dim g As DataGridView = Ctl(Application.OpenForms.OfType(Of Planreadbackup).First, "DataGridView1")
            Linjer.AddRange(Raekker(g, Enumerable.Range(0, 8)).Select(Function(x) "Backup: " & x))
            Return Linjer.ToArray
        Catch ex As Exception
            Return Linjer.Concat({"Fejl: " & If(ex.InnerException, ex).Message}).ToArray
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
            File.Delete(Fil)
        End Try
    End Function
End Class
