Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The overview's code view and the week plan's MTT-list corrections on the sample department under a random key,
''' behind the licence, with anne logged in. This week the payroll list (Koder_I_MTT, as the week plan's import of
''' it writes it) gives Anne the day shift and Bo the evening shift on Monday; in NorneTix (User_Codes, as the program
''' keeps codes from UserCodeDBFromDate on) they have the same, and Bo the day shift on Tuesday too.
''' </summary>
Public Class LonTests
    Implements IClassFixture(Of JobRun(Of LonJobs))

    Private ReadOnly Run As JobRun(Of LonJobs)

    Public Sub New(r As JobRun(Of LonJobs))
        Run = r
    End Sub

    ' The overview's code view ("Aktivitetsoversigt" ticked) shows a row a shift code with who has it on Monday and Tuesday.
    <Fact>
    Public Sub The_overviews_code_view_shows_the_code_rows()
        Assert.Equal({"Aften:BO|", "Dag:ANNE|BO"}, Run.Job("Vagtkoder"))
    End Sub

    ' Løn / MTT-Liste › "MTT-Liste (Rettelser)" lists only Bo's Tuesday, which the payroll list lacks; Anne's Monday,
    ' the same times and code without the payroll entry's label, is not listed.
    <Fact>
    Public Sub MTT_liste_rettelser_lists_the_days_that_differ()
        Assert.Equal({"1|Bo Berg||07:00-15:00 D"}, Run.Job("Rettelser"))
    End Sub

    ' Rediger... › "Plan rediger->" › "Konterings admin": two new rows given the same project number are refused
    ' by Gem, and neither is saved.
    <Fact>
    Public Sub Konterings_admin_saves_no_project_number_twice()
        Assert.Equal({"2", "0"}, Run.Job("Konterings"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class LonJobs
    Inherits Jobkoersel

    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    ''' <summary>Message boxes are answered OK.</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
            f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Function Alle(Key As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("LonTests", Key)
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        Dim Id1 = Sql("SELECT UserID, id FROM Bruger_planer WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows.Cast(Of DataRow).ToDictionary(Function(x) x("id").ToString, Function(x) x("UserID").ToString)
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Koder_I_MTT, Godkendt, Bruger) VALUES (@Lnogle, 1, @Dato, '', '', '', @MTT, '', '')", New SqlParameter("@Lnogle", Key), New SqlParameter("@Dato", DatoHelper.datotodate(Mandag.AddDays(d))),
                New SqlParameter("@MTT", If(d = 0, ",[" & Id1("ANNE") & "]|Dag|0700|1500|D,[" & Id1("BO") & "]|Aften|1500|2300|A,", ",")))
        Next
        Dim Uge = DatoHelper.Date2Weeknumber(Mandag)
        Sql("INSERT INTO User_Codes (UserID, Lnogle, Aplan, CPRSTR, Tjnr, AfdCode, Inst, Week, Year, MondayDate, Del, Day1Nornetix, Day2Nornetix) " &
            "SELECT a.Id1, p.Lnogle, 1, a.CPRSTR, p.Tjnummer, p.AfdKode, p.Inst, @Uge, @Aar, @Mandag, 0, CASE a.Bruger WHEN 'anne' THEN 'Dag|0700|1500|D' ELSE 'Aften|1500|2300|A' END, CASE a.Bruger WHEN 'bo' THEN 'Dag|0700|1500|D' ELSE '' END " &
            "FROM Bruger_a a JOIN Bruger_planer p ON p.UserID = a.Id1 WHERE p.Lnogle = @Lnogle AND a.Bruger IN ('anne', 'bo')",
            New SqlParameter("@Uge", Uge), New SqlParameter("@Aar", CInt(CodeToFromDB.FindYearOfWeek(Mandag, Uge))), New SqlParameter("@Mandag", CInt(DatoHelper.datotodate(Mandag))), New SqlParameter("@Lnogle", Key))
        Closer.Start()
        Try
            LogInd(Key)
            Dim Redigere = CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems
            Koer(r, "Vagtkoder", Function()
                                     Item(Redigere, "Demoplan", "Oversigt").PerformClick()
                                     Vent(Function() Application.OpenForms.OfType(Of Plan_new_OversigtLon).Any(Function(x) x.DataGridView1.RowCount > 0))
                                     Dim f = NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon
                                     Hæv(f.FunktionCheckBox, "OnClick", EventArgs.Empty)
                                     Vent(500)
                                     Return f.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Visible).Select(Function(x) CStr(x.HeaderCell.Value) & ":" & CStr(x.Cells(0).Value) & "|" & CStr(x.Cells(1).Value)).ToArray
                                 End Function)
            Koer(r, "Rettelser", Function()
                                     ' Anne's Monday code as typed in NorneTix, without the payroll entry's label.
                                     Sql("UPDATE User_Codes SET Day1Nornetix = '|0700|1500|D' WHERE Lnogle = @Lnogle AND UserID = @Id", New SqlParameter("@Lnogle", Key), New SqlParameter("@Id", CInt(Id1("ANNE"))))
                                     Item(Redigere, "Demoplan", "Demoplan").PerformClick()
                                     Item(Aaben(Of Plan_new)().MenuStrip1.Items, "Løn / MTT-Liste", "MTT-Liste (Rettelser)").PerformClick()
                                     Return Aaben(Of MTTliste_New)().Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).Select(Function(x) (CDate(x.Cells(0).Value) - Mandag).Days & "|" & String.Join("|", {1, 2, 3}.Select(Function(c) CStr(x.Cells(c).Value)))).ToArray
                                 End Function)
            Koer(r, "Konterings", Function()
                                       Item(Redigere, "Demoplan", "Oversigt").PerformClick()
                                       Dim f = Aaben(Of Plan_new_OversigtLon)()
                                       Dim t As New Windows.Forms.Timer With {.Interval = 150}
                                       Dim Aabnet = ""
                                       Dim p As Projektnr = Nothing
                                       AddHandler t.Tick, Sub()
                                                              p = Application.OpenForms.OfType(Of Projektnr).FirstOrDefault(Function(x) x.Visible)
                                                              If p Is Nothing Then Return
                                                              t.Stop()
                                                              Try
                                                                  For Each Ny In {"P1", "P1"}
                                                                      p.btnOpret.PerformClick()
                                                                      Skriv(p.DataGridView1, p.DataGridView1.Columns("ProjectNumber").Index, p.DataGridView1.RowCount - 1, Ny)
                                                                      Skriv(p.DataGridView1, p.DataGridView1.Columns("ProjectName").Index, p.DataGridView1.RowCount - 1, "Projekt")
                                                                  Next
                                                                  Aabnet = p.DataGridView1.RowCount.ToString
                                                                  p.btnGem.PerformClick()
                                                              Finally
                                                                  p.Close()
                                                              End Try
                                                          End Sub
                                       t.Start()
                                       Item(f.MenuStrip1.Items, "Rediger...", "Plan rediger->", "Konterings admin").PerformClick()
                                       ' The closed dialog is let go of here: Mono's finalizer would take its owner on another thread.
                                       p?.Dispose()
                                       Return {Aabnet, Sql("SELECT COUNT(*) FROM ProjectNumbers WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows(0)(0).ToString}
                                   End Function)
            Return r
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function
End Class
