Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Jobs of the week plan (Plan_new) that stand on schema.sql's columns, on the sample department under a key
''' of its own in a new database named for this class, opened as Nyheder's plan menu opens it after the steps the
''' login takes; in an AppDomain of its own, with the Danish culture the program is made for.
''' </summary>
Public Class SchemaTests

    Private Shared Function Run(job As String, ParamArray args As Object()) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(SchemaJobs), "NorneTix.exe.config", job, New Object() {"T" & Guid.NewGuid.ToString("N")}.Concat(args).ToArray), String())
    End Function

    ' "Indsæt ny ferie saldo 1" and "Indsæt ny Norm time saldo" store the chosen PDFs on the plan (varbinary
    ' MTT_Saldo and NormSaldo); "Se ferie saldo 1" and "Se Norm time saldo" write them out again to be opened.
    <Fact>
    Public Sub A_saldo_PDF_put_on_the_plan_is_shown_again()
        Dim Ferie = "%PDF-1.4 ferie " & Guid.NewGuid.ToString, Norm = "%PDF-1.4 norm " & Guid.NewGuid.ToString
        Assert.Equal({Ferie, Norm}, Run("Saldo", Ferie, Norm))
    End Sub

    ' "Rum / Funktioner..." opens the wizard on the plan's functions; a new function, named, given a
    ' category and times and saved on the last page, is a row of the week plan once the wizard closes,
    ' and the order set in "Sorter 2" on that page is saved as well (Gruppenr1).
    <Fact>
    Public Sub A_function_made_in_the_wizard_is_a_row_of_the_week()
        Assert.Equal({"Dagvagt,Aftenvagt,Natvagt", "1|Dagvagt||1|2,2|Aftenvagt||2|1,3|Natvagt|0|3|3"}, Run("NyFunktion"))
    End Sub

    ' Both functions count toward the open places (BeregnBemanding) and the plan counts the week's Monday
    ' as a Sunday (TaelSomAndenDag): Monday's header shows the Sunday places of both rows, 1 + 1.
    <Fact>
    Public Sub A_day_counted_as_another_day_sums_the_open_places_of_all_rows()
        Assert.StartsWith("Mandag (0/2)", Assert.Single(Run("AndenDag")))
    End Sub

    ' "Inaktive funktioner" lists the ended function and a click shows it; a new function made right after
    ' it is named and saved without a fault.
    <Fact>
    Public Sub A_function_made_after_showing_an_ended_one_is_saved()
        Assert.Equal({"", "1|Dagvagt,2|Aftenvagt,3|Gammel,4|Natvagt"}, Run("NyEfterInaktiv"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class SchemaJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private Fil As String
    Private ReadOnly Klaret As New HashSet(Of Form)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}
    Private Inaktiv As Boolean
    Private Fejl As String = ""

    ''' <summary>
    ''' Message boxes are answered OK, a failed database call's "Prøv igen" No; the file window takes Fil;
    ''' the wizard makes "Natvagt" as a user does, posted so that this tick ends (a tick does not come
    ''' again while one runs); with Inaktiv it first shows the first ended function, and a fault of the
    ''' name field's leave is kept in Fejl.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = If(f.Text = "Prøv igen", DialogResult.No, DialogResult.OK)
            If Not f.Visible OrElse Klaret.Contains(f) Then Continue For
            If f.GetType.Name = "DialogForm" Then
                Klaret.Add(f)
                f.Controls.OfType(Of ComboBox).Last(Function(c) c.GetType Is GetType(ComboBox)).Text = Fil
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            ElseIf TypeOf f Is FunktionWIZ Then
                Klaret.Add(f)
                f.BeginInvoke(Sub() Opret(f))
            End If
        Next
    End Sub

    Private Sub Opret(w As FunktionWIZ)
        If Inaktiv Then
            CType(Ctl(w, "UdgaaetFunktioner"), CheckBox).Checked = True
            Dim l As DataGridView = Ctl(w, "DataGridView1")
            l.CurrentCell = l.Rows(0).Cells(1)
            Hæv(l, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        End If
        w.Opretny.PerformClick()
        w.Navn.Text = "Natvagt"
        w.Kortnavn.Text = "Nat"
        Try
            GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(w, "GB2"), {EventArgs.Empty})
        Catch ex As TargetInvocationException
            Fejl = ex.InnerException.Message
        End Try
        w.dgvCombo.SelectedItem = "Alm. tj."
        w.Tid1.Text = "23:00"
        w.Tid2.Text = "07:00"
        Dim Side As Control = w.gem
        Do Until TypeOf Side Is TabPage
            Side = Side.Parent
        Loop
        CType(Ctl(w, "TabControl1"), TabControl).SelectedTab = Side
        ' In "Sorter 2" the current row, Dagvagt, is moved one place down, below Aftenvagt.
        w.Sorter2.Checked = True
        Dim Ned As Button = Ctl(w, "Down1")
        Ned.Focus()
        Ned.PerformClick()
        w.gem.PerformClick()
        w.Close()
    End Sub

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "SchemaTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    Private Shared Sub Klik(p As Form, Punkt As String)
        CType(Ctl(p, Punkt), ToolStripMenuItem).PerformClick()
        Vent(500)
    End Sub

    ''' <summary>The sample department under the key k, what the login does before Nyheder opens, and the plan's week in two weeks.</summary>
    Private Function Aaben(k As String, Optional Mere As String = "", Optional Parametre As SqlParameter() = Nothing) As Form
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Forbind("SchemaTests" & k)
        ParameterGrouddata.Lokalnogle = k
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k), "SchemaTests", Nothing, False)
        If Mere <> "" Then connect_db.SQL_command(Mere, "SchemaTests", {New SqlParameter("@Lnogle", k)}.Concat(If(Parametre, {})).ToArray, False)
        Closer.Start()
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, Sql("SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'ANNE'").Rows(0)(0).ToString)
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today.AddDays(14)))
        Dim Forms = GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim p As Form = Forms.GetType.GetProperty("Plan_new").GetValue(Forms)
        p.Show()
        Vent(800)
        Return p
    End Function

    Public Function Saldo(k As String, Ferie As String, Norm As String) As String()
        Try
            Dim p = Aaben(k)
            Dim r As New List(Of String)
            For Each s In {({"IndsætNyFeriesaldoToolStripMenuItem", "SeFeriesaldoToolStripMenuItem", "MTT_Saldo", Ferie}), ({"IndsætNyNormTimeSaldoToolStripMenuItem", "SeNormTimeSaldoToolStripMenuItem", "NormSaldo", Norm})}
                Fil = Path.Combine(Path.GetTempPath(), s(2) & ".pdf")
                File.WriteAllText(Fil, s(3))
                Klik(p, s(0))
                Dim Vist = DrevC("n") & "/Nornetix/HOStemp/" & s(2) & ".pdf"
                If File.Exists(Vist) Then File.Delete(Vist)
                Try
                    Klik(p, s(1))
                Catch ex As System.ComponentModel.Win32Exception
                    ' No program opens a PDF on this machine; the file is written before it is handed on.
                End Try
                r.Add(File.ReadAllText(Vist))
            Next
            p.Close()
            Return r.ToArray
        Finally
            Closer.Stop()
        End Try
    End Function

    Public Function AndenDag(k As String) As String()
        Try
            Dim Mandag = DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today.AddDays(14)))
            Dim p = Aaben(k, "UPDATE [Plan] SET TaelSomAndenDag = @Dag WHERE Lnogle = @Lnogle AND id = 1; UPDATE Ugeplanadmin SET BeregnBemanding = 1 WHERE Lnogle = @Lnogle",
                          {New SqlParameter("@Dag", Mandag & ";6")})
            Dim g As DataGridView = Ctl(p, "DataGridView1")
            Vent(Function() CStr(g.Columns("Mandag").HeaderCell.Value).StartsWith("Mandag ("))
            Dim r = CStr(g.Columns("Mandag").HeaderCell.Value)
            p.Close()
            Return {r}
        Finally
            Closer.Stop()
        End Try
    End Function

    Public Function NyEfterInaktiv(k As String) As String()
        Try
            Inaktiv = True
            Dim p = Aaben(k, "INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, KunPlanlagger, Hent_Fra_Anden_Plan, Overskrift, DagBemanding, Bemanding1, Bemanding2, Tilhorende_koder, Indsat_Ved_Indlasning) " &
                             "VALUES (1, @Lnogle, 3, 'Gammel', '3', '0700', '1500', 20200101, 20200131, 0, 'False', 'False', 0, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 'D', 1)")
            Klik(p, "RumToolStripMenuItem")
            Dim r = {Fejl, String.Join(",", Sql("SELECT Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle ORDER BY Nr").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1)))}
            p.Close()
            Return r
        Finally
            Closer.Stop()
        End Try
    End Function

    Public Function NyFunktion(k As String) As String()
        Try
            Dim p = Aaben(k)
            Klik(p, "RumToolStripMenuItem")
            Dim g As DataGridView = Ctl(p, "DataGridView1")
            Dim r As New List(Of String) From {String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(0).Value).Trim))}
            r.Add(String.Join(",", Sql("SELECT Nr, Navn, Front, Gruppenr, Gruppenr1 FROM Ugeplanadmin WHERE Lnogle = @Lnogle ORDER BY Nr").Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray))))
            p.Close()
            Return r.ToArray
        Finally
            Closer.Stop()
        End Try
    End Function
End Class
