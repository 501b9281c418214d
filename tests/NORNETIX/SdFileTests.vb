Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The SD-løn file of the week plan, on the sample department (its staff paid through SD) loaded under the
''' key testdb999, one of the departments the SD file items show for, into the stand-in's "SdFileTests"
''' database; in an AppDomain of its own with the program's config and the Danish culture.
''' </summary>
Public Class SdFileTests

    ' Codes typed for Bo and Carla in the week plan are written by Løn / MTT-Liste › "Integration to SD-løn"
    ' to the file named in its save dialog: a line a person, under the Tj number, with the day, times and code.
    <Fact>
    Public Sub Integration_to_SD_loen_writes_the_placed_codes()
        StandIn.Soap()
        StandIn.SqlServer()
        Assert.Equal({"True", "10002|107001500D", "10003|207001500D", "Filen er gemt"}, CType(StandIn.InDomain(GetType(SdFileJobs), "NorneTix.exe.config", "SdFil"), String()))
    End Sub

    ' Carla changes job from Tuesday on: her Tuesday line carries the Tj number of her new employment.
    <Fact>
    Public Sub Integration_to_SD_loen_writes_the_Tj_number_of_the_employment_of_that_day()
        StandIn.Soap()
        StandIn.SqlServer()
        Assert.Equal({"True", "10002|107001500D", "10009|207001500D", "Filen er gemt"}, CType(StandIn.InDomain(GetType(SdFileJobs), "NorneTix.exe.config", "SdFilJobskifte"), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain with the program's config.</summary>
Public Class SdFileJobs
    Inherits MarshalByRefObject

    Const Key As String = "testdb999"
    Private ReadOnly Fil As String = Path.Combine(Path.GetTempPath(), "SdFileTests-" & Guid.NewGuid.ToString("N") & ".txt")
    Private ReadOnly Beskeder As New List(Of String)
    Private ReadOnly Koder As New Queue(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}
    Private Jobskifte As Boolean

    ''' <summary>
    ''' Message boxes are noted and answered OK; the code window takes the next code of Koder; the save
    ''' dialog (under Mono a form of the dialog's own) gets Fil typed as file name and its save button.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Beskeder.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is MTTKoder_indsat AndAlso f.Tag Is Nothing AndAlso Koder.Count > 0 Then
                f.Tag = "set"
                Kode(f, Koder.Dequeue)
            ElseIf f.Tag Is Nothing AndAlso Fildialog(f, Fil) Then
                f.Tag = "set"
            End If
        Next
    End Sub

    Public Function SdFilJobskifte() As String()
        Jobskifte = True
        Return SdFil()
    End Function

    Public Function SdFil() As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Closer.Start()
        Forbind("SdFileTests")
        ' The sample, loaded anew under the key each run.
        For Each t In {"Admin_server", "Admin_afd", "Afd", "Bet", "[Plan]", "Bruger_a", "Bruger_planer", "Bruger_Planer_Data_SD_Production", "Ugeplanadmin", "Ugeplan_Koder", "WishPlanOpsaetning", "Ugeplan", "User_Codes"}
            Sql("DELETE FROM " & t)
        Next
        Sql(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", Key).Replace("'Demo'", "'" & Key & "'"))
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today.AddDays(14))
        If Jobskifte Then Sql("UPDATE Bruger_planer SET Plan_Ansat = @p WHERE UserID = (SELECT Id1 FROM Bruger_a WHERE Bruger = 'carla')", New SqlParameter("@p", ",1|20240101|" & DatoHelper.datotodate(Mandag) & "|0|Tj: 10003|1.0000|0|0|3|M,1|" & DatoHelper.datotodate(Mandag.AddDays(1)) & "|30000101|0|Tj: 10009|1.0000|0|0|3|M"))
        ' The state after the licence and Anne's log-in.
        ParameterGrouddata.Lokalnogle = Key
        ParameterGrouddata.Afsnit = Sql("SELECT Id1 FROM Afd WHERE Lnogle = @k", New SqlParameter("@k", Key)).Rows(0)(0).ToString
        Loginform_SUB.load_systraydata()
        ParameterMttKoder_Helligdage.load_mttkoder(ParameterGrouddata.MTT_Koder_Version)
        ParameterGrouddata.loadGrundData()
        Plan_funk.Alle_Users = New All_Users(True)
        Plan_funk.Logon_user = New SingleUser
        All_Users.GetSingelUserFromId1(Plan_funk.Logon_user, Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'anne'").Rows(0)(0))
        ' Nyheder's plan menu: the week plan of a coming week, made when asked; Bo on Monday's and Carla on
        ' Tuesday's day shift, each with the day code 7-15.
        Plan_new.plannr = 1
        Plan_new.planDat = DatoHelper.datotodate(Mandag)
        Dim p = NORNETIX.My.MyProject.Forms.Plan_new
        p.Show()
        Vent(800)
        Koder.Enqueue("D|07:00|15:00") : Koder.Enqueue("D|07:00|15:00")
        Skriv(p.DataGridView1, 1, 0, "BO")
        Skriv(p.DataGridView1, 3, 0, "CARLA")
        Beskeder.Clear()
        Dim r As New List(Of String) From {p.IntegrationToSDlønToolStripMenuItem.Available.ToString}
        p.IntegrationToSDlønToolStripMenuItem.PerformClick()
        Vent(300)
        p.Close()
        Closer.Stop()
        If File.Exists(Fil) Then r.AddRange(File.ReadAllLines(Fil).Select(Function(l) l.Substring(6, 5) & "|" & l.Substring(23).Trim))
        r.AddRange(Beskeder.Select(Function(b) b.Replace(": " & Fil, "")))
        Return r.ToArray
    End Function
End Class
