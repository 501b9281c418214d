Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The rota editor (Udrul_Admin) on a plan of its own in the SQL Server stand-in, in an AppDomain of its
''' own, so the plan number, key and the form's shared fields are its own.
''' </summary>
Public Class Udrul_AdminTests

    Friend Shared Function Run(jobs As Type, job As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(jobs, "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' "Opret rulleplan" gives the ticked person a track from the chosen Monday on, and his functions in the
    ' plan's weeks as {Rnr} entries, which the opened rota shows by the function's name; a pasted day is saved.
    <Fact>
    Public Sub A_new_rota_takes_the_ticked_persons_functions_from_the_plan()
        Assert.Equal({"1|1:id:20240101:30000101|1:Nat:2;|False|20240101|{R1},,,,,,", "Stue", "{R1},{R1},,,,,"}, Run(GetType(Udrul_AdminJobs), "Opret"))
    End Sub

    ' Lukkeperioder's Preview of a shift code over 1-2 and 8-9 January with a gap between: the person's own
    ' code on the 8th is kept (shown, not green), and the other days get the new code.
    <Fact>
    Public Sub A_closing_periods_preview_keeps_the_code_on_a_day_after_the_gap()
        Dim r = Run(GetType(Udrul_AdminJobs), "Lukkeperioder")
        Assert.Equal(4, r.Length)
        Assert.Equal({True, True, False, True}, r.Select(Function(x) x.EndsWith("|LightGreen")))
        Assert.StartsWith("08:00", r(2))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class Udrul_AdminJobs
    Inherits MarshalByRefObject

    Friend Shared Function Sql(k As String, s As String) As DataTable
        Forbind("NorneTixData")
        ParameterGrouddata.Lokalnogle = k
        Return CType(connect_db.SQL_conV2(s, "T", "Tests", {New SqlParameter("@Lnogle", k)}, False, False), DataSet).Tables("T")
    End Function

    Friend Shared Function Kald(f As Object, Navn As String, ParamArray Args() As Object) As Object
        Return f.GetType.GetMethod(Navn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, If(Args.Length = 0, Nothing, Args))
    End Function

    Public Function Opret(k As String) As String()
        Dim Id1 = CInt(Sql(k, "INSERT INTO Bruger_a (Navn, Bruger) VALUES ('Anne Berg', @Lnogle); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0))
        Sql(k, "INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Plan_Ansat) VALUES (@Lnogle, " & Id1 & ", " & Id1 & ", 'AB', 1, ',5|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M')")
        Sql(k, "INSERT INTO Ugeplanadmin (Lnogle, Aplan, Nr, Navn, Gruppenr) VALUES (@Lnogle, 5, 1, 'Stue', '1')")
        Sql(k, "If col_length('Ugeplan','r1') is null ALTER TABLE Ugeplan ADD r1 nvarchar(4000)")
        Sql(k, "INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1) VALUES (@Lnogle, 5, 20240101, '[" & Id1 & "]')")
        Udrul_Admin.Plannr = "5"
        Udrul_Admin.PlanType = "NorneTix"
        Dim f As New Udrul_Admin
        f.Show()
        Kald(f, "OpretNytRulToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Ctl(f, "TextBoxOpretrul").Text = "Nat"
        Ctl(f, "DateTimePickerOpretrul").Value = New Date(2024, 1, 3)
        Ctl(f, "NumericUpDownOpretrul").Value = 1
        Ctl(f, "CheckedListBoxOpretrul").SetItemChecked(0, True)
        Kald(f, "Button1_Click", Nothing, EventArgs.Empty)
        Dim Rul = Sql(k, "SELECT NumberOfPersons, Persons, RuleName, Role, StartFromDate, r1 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)
        Dim r As New List(Of String) From {String.Join("|", Rul.ItemArray).Replace(":" & Id1 & ":", ":id:")}
        Dim g As DataGridView = Ctl(f, "DataGridView2")
        r.Add(g(0, 0).Value.ToString)
        Kald(f, "KopierToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        g.CurrentCell = g(1, 0)
        Kald(f, "PasteToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        r.Add(Sql(k, "SELECT r1 FROM WishRullePlan WHERE Lnogle = @Lnogle").Rows(0)(0).ToString)
        Return r.ToArray
    End Function

    Public Function Lukkeperioder(k As String) As String()
        Dim Id1 = CInt(Sql(k, "INSERT INTO Bruger_a (Navn) VALUES ('Anne Berg'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0))
        Sql(k, "INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Plan_Ansat) VALUES (@Lnogle, " & Id1 & ", " & Id1 & ", 'AB', 1, ',5|20240101|30000101|0|Tj: 7|1.0000|0|0|3|M')")
        Sql(k, "INSERT INTO Ugeplan_Koder (Lnogle, Aplan, KoderNavn, Koder) VALUES (@Lnogle, 5, 'Dag', '0700|1500|D')")
        Sql(k, "INSERT INTO User_Codes (UserID, Lnogle, MondayDate, Del, Day1Nornetix) VALUES (" & Id1 & ", @Lnogle, 20240108, '0', '|0800|1200|D')")
        UdrulLukkePerioder.Plannr = "5"
        Dim f As New UdrulLukkePerioder
        f.Show()
        Dim Knap = Function(c As Control, Tekst As String) c.Controls.OfType(Of PillButton).First(Function(p) p.Text = Tekst)
        Hæv(Knap(Ctl(f, "grpPerioder"), "+ Tilføj"), "OnClick", EventArgs.Empty)
        Dim Raekker = CType(Ctl(f, "pnlIntervaller"), Panel).Controls.Cast(Of Control).Select(Function(p) p.Controls.OfType(Of DateTimePicker).ToArray).ToArray
        For Each d In {New Date(2024, 1, 1), New Date(2024, 1, 2), New Date(2024, 1, 8), New Date(2024, 1, 9)}.Select(Function(x, i) New With {x, i})
            Raekker(d.i \ 2)(d.i Mod 2).Value = d.x
        Next
        CType(Ctl(f, "cmbVagtkode"), ComboBox).SelectedIndex = 1
        Hæv(Knap(f, "Preview"), "OnClick", EventArgs.Empty)
        Dim g As DataGridView = Ctl(f, "dgvPreview")
        Dim r = {1, 2, 8, 9}.Select(Function(d) g.Rows(0).Cells("d202401" & d.ToString("00"))).Select(Function(c) CStr(c.Value) & "|" & c.Style.BackColor.Name).ToArray
        f.Close()
        Return r
    End Function
End Class
