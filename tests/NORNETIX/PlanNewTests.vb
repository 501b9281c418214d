Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The week plan (Plan_new) on a department of its own in the SQL Server stand-in, opened as Nyheder's plan
''' menu opens it, after the steps the login takes; in an AppDomain of its own, with the Danish culture the
''' program is made for.
''' </summary>
Public Class PlanNewTests

    ' A week not yet made is made when asked; the planner types a person into Monday's day shift and one into
    ' Tuesday's evening shift, whose code window takes the evening code. Opened again, the week shows both, the
    ' cells are saved in the functions' Ugeplan columns, the code in User_Codes, and Monday's list of who is
    ' not placed leaves out the one placed. A note typed into Wednesday's day shift with a number in brackets,
    ' which the right-click takes for a person not on the plan, gets the cell's menu.
    <Fact>
    Public Sub People_typed_into_the_week_and_their_code_are_kept()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Dagvagt|AB|", "Aftenvagt||BO", "[a]|", "|[b]", "|1500|2300|A", "Mandag (0/2) (BO),(CD)", "Se log for funktionen;Opret kommentar..."}, CType(StandIn.InDomain(GetType(PlanNewJobs), "NorneTix.exe.config", "Uge", "T" & Guid.NewGuid.ToString("N")), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain with the program's config.</summary>
Public Class PlanNewJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Message boxes are answered OK; the code window gets the evening code 15-23 and OK.</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = DialogResult.OK
            If TypeOf f Is MTTKoder_indsat AndAlso f.Tag Is Nothing Then
                f.Tag = "set"
                Dim m As MTTKoder_indsat = f
                m.GetType.GetMethod("VaelgKode", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m, {m.DGVkoder, New DataGridViewCellEventArgs(0, m.DGVkoder.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Kode").Value) = "A").Index)})
                m.MTTKoderRetteDGV.CurrentRow.Cells("Fra").Value = "15:00"
                m.MTTKoderRetteDGV.CurrentRow.Cells("Til").Value = "23:00"
                CType(m.GetType.GetProperty("OK", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m), Button).PerformClick()
            End If
        Next
    End Sub

    Private Function Sql(q As String) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "PlanNewTests", {New SqlParameter("@Lnogle", Key)}), DataSet).Tables("T")
    End Function

    Private Function Ny(Navn As String, Ini As String, Super As String, Tj As String) As String
        Dim Id1 = Sql("INSERT INTO Bruger_a (Navn, Bruger, Titel, Oprettet) VALUES ('" & Navn & "', '" & Ini & "', 1, 20240101); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
        Sql("INSERT INTO Bruger_planer (UserID, FatherID, Lnogle, id, Aktive, Afd, Bet, Super, Lokal, Plan_Ansat) VALUES (" & Id1 & ", " & Id1 & ", @Lnogle, '" & Ini & "', 1, '1', '1', '" & Super & "', '', ',1|20240101|30000101|0|Tj: " & Tj & "|1.0000|0|0|3|M')")
        Return Id1
    End Function

    Private Shared Function Aaben() As Form
        Dim Forms = GetType(Plan_new).Assembly.GetType("NORNETIX.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim f As Form = Forms.GetType.GetProperty("Plan_new").GetValue(Forms)
        f.Show()
        Vent(800)
        Return f
    End Function

    Public Function Uge(k As String) As String()
        Dim Kultur = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Try
            Key = k
            Forbind("PlanNewTests")
            ParameterGrouddata.Lokalnogle = k
            Sql("INSERT INTO Admin_server (Miljo, LDAP_Server, Login_metode, LoenSystem, Dokumenter_sti) VALUES (@Lnogle, '', '', 'SD,19990101,30000101', '')")
            Sql("INSERT INTO Admin_afd (Lnogle, Lnavn, Miljo, TopInst, Inst, AfdKode, Dokumenter, Webkode, MTT_Koder_Version, UserCodeDBFromDate, ExchangeAppointmentShow) VALUES (@Lnogle, 'Afd', @Lnogle, '100', '110', 'A1', '', '', 'MTTKoder2_V3', 20240101, 'False')")
            ParameterGrouddata.Afsnit = Sql("INSERT INTO Afd (Lnogle, Afd, Inaktiv) VALUES (@Lnogle, 'Sengeafsnit', 0); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0).ToString
            Sql("INSERT INTO Bet (Lnogle, Bet) VALUES (@Lnogle, 'Dagvagt')")
            Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front, Inst, AfdCode) VALUES (1, @Lnogle, 'Plan', 'ja', '110', 'A1')")
            Dim a = Ny("Anne Ask", "AB", "-1-", ""), b = Ny("Bo Berg", "BO", "", "10002")
            Ny("Carla Dam", "CD", "", "")
            For Each f In {"1, 'Dagvagt', '1', '0700', '1500'", "2, 'Aftenvagt', '2', '1500', '2300'"}
                Sql("INSERT INTO Ugeplanadmin (Aplan, Lnogle, Nr, Navn, Gruppenr, Start, Slut, Funktions_Start, Funktions_Slut, Fremmode_kategori, Bemanding1, Bemanding2, Overskrift, DagBemanding, KunPlanlagger, Hent_Fra_Anden_Plan) VALUES (1, @Lnogle, " & f & ", 20240101, 99991231, 0, '-1-1-1-1-1-1-1-', '-1-1-1-1-1-1-1-', 0, 0, 'False', 'False')")
            Next
            Sql("IF col_length('Ugeplan', 'r1') IS NULL ALTER TABLE Ugeplan ADD r1 nvarchar(4000)")
            Sql("IF col_length('Ugeplan', 'r2') IS NULL ALTER TABLE Ugeplan ADD r2 nvarchar(4000)")
            Closer.Start()
            ' What the login does before Nyheder opens, then Nyheder's plan menu with the week of the overview.
            Loginform_SUB.load_systraydata()
            ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
            ParameterGrouddata.loadGrundData()
            Plan_funk.Alle_Users = New All_Users(True)
            Plan_funk.Logon_user = New SingleUser
            All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, a)
            Dim Mandag = DatoHelper.FindFirstDateInWeek(Today.AddDays(14))
            Plan_new.plannr = 1
            Plan_new.planDat = DatoHelper.datotodate(Mandag)
            Dim p = Aaben()
            Dim g As DataGridView = Ctl(p, "DataGridView1")
            Skriv(g, 1, 0, "AB", 300)
            Skriv(g, 3, 1, "BO", 300)
            p.Close()
            p = Aaben()
            g = Ctl(p, "DataGridView1")
            Dim r = g.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", {x.Cells(0), x.Cells(1), x.Cells(3)}.Select(Function(c) CStr(c.Value).Trim))).ToList
            Dim Fra = " FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato IN (" & DatoHelper.datotodate(Mandag) & ", " & DatoHelper.datotodate(Mandag.AddDays(1)) & ") ORDER BY Dato"
            r.AddRange(Sql("SELECT r1, r2" & Fra).Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray).Replace("[" & a & "]", "[a]").Replace("[" & b & "]", "[b]")))
            r.Add(Sql("SELECT Day2Nornetix FROM User_Codes WHERE Lnogle = @Lnogle AND UserID = " & b).Rows(0)(0).ToString)
            r.Add(CType(Ctl(p, "Mandagrest"), Control).Text)
            ' The note, and a right-click on it.
            Skriv(g, 5, 0, "Kursus [2025]", 300)
            Dim rc = g.GetCellDisplayRectangle(5, 0, False)
            Dim pt As New Drawing.Point(rc.X + 5, rc.Y + 5)
            Cursor.Position = g.PointToScreen(pt)
            Hæv(g, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0))
            Hæv(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, pt.X, pt.Y, 0))
            Dim Menu As ContextMenuStrip = Ctl(p, "contextMenuForColumn2")
            r.Add(String.Join(";", Menu.Items.OfType(Of ToolStripMenuItem).Select(Function(x) x.Text).Where(Function(x) x = "Se log for funktionen" OrElse x = "Opret kommentar...")))
            Menu.Close()
            p.Close()
            Return r.ToArray
        Finally
            Closer.Stop()
            Thread.CurrentThread.CurrentCulture = Kultur
        End Try
    End Function
End Class
