Imports System.Reflection
Imports NORNETIX

''' <summary>"Opret plan" of AutoStart: the employee table the schedulers are run on.</summary>
Public Class AutoStartTests

    ' A row a person employed on the plan, a blank row last: hours a week are the rate of Plan_Ansat times
    ' 37, none when paid by the hour (field 3 "1"), and field 9 "I" marks a person imported to the plan.
    <Fact>
    Public Sub The_employee_table_holds_each_persons_periods_hours_and_import_mark()
        Assert.Equal({"id|18|20240101-30000101,18.5;|Anne Berg|x|", "id|0|20240101-30000101,0;|Bo Dal||I", "|||||"}, Udrul_AdminTests.Run(GetType(AutoStartJobs), "Tabel"))
    End Sub

    ' In the settings (opsatning) the first of three shift profiles is deleted: the one shown next is the
    ' current one, and a new shift is saved in it.
    <Fact>
    Public Sub A_shift_made_after_deleting_the_first_profile_is_saved_in_the_next()
        Assert.Equal({"B|1", "C|0"}, Udrul_AdminTests.Run(GetType(AutoStartJobs), "Profil"))
    End Sub
End Class

Public Class AutoStartJobs
    Inherits MarshalByRefObject

    Public Function Tabel(k As String) As String()
        For Each p In {"Anne Berg|AB|x|,5|20240101|30000101|0|Tj: 7|0.5000|0|0|3|M", "Bo Dal|BD||,5|20240101|30000101|1|Tj: 8|1.0000|0|0|3|I", "Carl Eg|CE||,6|20240101|30000101|0|Tj: 9|1.0000|0|0|3|M"}
            Dim f = p.Split("|"c)
            Dim Id1 = CInt(Udrul_AdminJobs.Sql(k, "INSERT INTO Bruger_a (Navn) VALUES ('" & f(0) & "'); SELECT SCOPE_IDENTITY() AS Id1").Rows(0)(0))
            Udrul_AdminJobs.Sql(k, "INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Kompetence, Plan_Ansat) VALUES (@Lnogle, " & Id1 & ", " & Id1 & ", '" & f(1) & "', 1, '" & f(2) & "', '" & String.Join("|", f.Skip(3)) & "')")
        Next
        Dim a As New AutoStart With {.Plannr = 5}
        Dim t(,) As String = a.GetType.GetMethod("Medarbejdertabel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a, Nothing)
        Return Enumerable.Range(0, t.GetLength(0)).Select(Function(r) If(t(r, 0) Is Nothing, "", "id") & String.Concat(Enumerable.Range(1, 5).Select(Function(c) "|" & t(r, c)))).ToArray
    End Function

    Private WithEvents Svar As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Message boxes are answered Yes (and OK).</summary>
    Private Sub Svar_Tick() Handles Svar.Tick
        For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = Windows.Forms.DialogResult.Yes
        Next
    End Sub

    ''' <summary>Profiles A, B and C of plan 5; A, shown first, is deleted, then "Ny vagt" and Gem: each profile and its count of shifts.</summary>
    Public Function Profil(k As String) As String()
        Forbind("NorneTixData")
        ParameterGrouddata.Lokalnogle = k
        Dim o As New opsatning With {.Plannr = 5}
        Udrul_AdminJobs.Kald(o, "LoadProfilerFromDatabase")
        For Each n In {"A", "B", "C"}
            Udrul_AdminJobs.Sql(k, "INSERT INTO Plan_Autoroaster_Profiler (Lnogle, Aplan, Name, VagtIDs) VALUES (@Lnogle, 5, '" & n & "', '')")
        Next
        Svar.Start()
        o.Show()
        o.Button_SletProfil.PerformClick()
        o.Button_NyVagt.PerformClick()
        o.Button_Gem.PerformClick()
        Svar.Stop()
        o.Close()
        Return Udrul_AdminJobs.Sql(k, "SELECT Name, VagtIDs FROM Plan_Autoroaster_Profiler WHERE Lnogle = @Lnogle AND Aplan = 5 ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "|" & r(1).ToString.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Length).ToArray
    End Function
End Class
