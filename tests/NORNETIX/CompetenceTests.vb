Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The competence window (Kompetence), opened from the week plan's "Rediger Kompetencer" on the sample
''' department behind the licence, with anne logged in; each job in an AppDomain of its own with the
''' program's config and the Danish culture.
''' </summary>
Public Class CompetenceTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(CompetenceJobs), "NorneTix.exe.config", job, "T" & Guid.NewGuid.ToString("N")), String())
    End Function

    ' Bo's day shift ticked in the competence window is seen by Rediger › Autoplan's "Opret plan" (V3) in
    ' the same session: of the 28 day shifts of four weeks Bo, the only one with the competence, gets some.
    <Fact>
    Public Sub A_competence_ticked_in_the_window_is_seen_by_Opret_plan()
        Dim r = Run("V3")
        Assert.Equal("Bo Berg", r(0))
        Assert.InRange(CInt(r(1)), 1, 28)
    End Sub

    ' On "Udvidet - personlig" Bo (the person whose cell was clicked) is chosen; buttons act on the rows of the
    ' selected cells from this week: green and ticked (auto distribution) for the evening shift, green alone
    ' and then training (1000 percent, which the distribution marks "+% Oplæring") for the day shift, and the
    ' evening shift taken away; the grid shows each state, and "Fortryd" puts both fields back as they were.
    <Fact>
    Public Sub The_personal_tab_gives_takes_and_undoes_competences()
        Assert.Equal({"Bo Berg|Dagvagt,Aftenvagt", "Aftenvagt: True|True|100 vist True|LightGreen", "Dagvagt: False|True| vist False|LightGreen",
                      "Dagvagt: True|True|1000 vist True|Red", "Aftenvagt: False|False| vist False|", "True|True"}, Run("Personlig"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered OK.</summary>
Public Class CompetenceJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}
    ''' <summary>What the user does in the competence window, which the week plan shows as a dialog.</summary>
    Private IVinduet As Action(Of Kompetence)

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then f.DialogResult = DialogResult.OK
        Next
        Dim k = Application.OpenForms.OfType(Of Kompetence).FirstOrDefault(Function(f) f.Visible)
        If k IsNot Nothing AndAlso IVinduet IsNot Nothing Then
            Dim Trin = IVinduet
            IVinduet = Nothing
            k.BeginInvoke(Sub()
                              Trin(k)
                              k.Close()
                          End Sub)
        End If
    End Sub

    Private Function Sql(q As String, ParamArray p() As SqlParameter) As DataTable
        Return CType(connect_db.SQL_con(q, "T", "CompetenceTests", {New SqlParameter("@Lnogle", Key)}.Concat(p).ToArray), DataSet).Tables("T")
    End Function

    ''' <summary>
    ''' The sample department under the key k, Bo on Monday's day shift of this week, anne logged in and the
    ''' week plan opened from Nyheder's Redigere › Demoplan.
    ''' </summary>
    Private Function Ugeplan(k As String) As Plan_new
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Eksempel("CompetenceTests", k)
        Dim Bo = Sql("SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'BO'").Rows(0)(0).ToString
        For d = 0 To 6
            Sql("INSERT INTO Ugeplan (Lnogle, Aplan, Dato, r1, r2, Koder_I_Nornetix, Godkendt, Bruger, Ugeplantxt) VALUES (@Lnogle, 1, @Dato, @r1, '', '', '', '', '')",
                New SqlParameter("@Dato", DatoHelper.datotodate(DatoHelper.FindFirstDateInWeek(Today).AddDays(d))), New SqlParameter("@r1", If(d = 0, "[" & Bo & "]", "")))
        Next
        Closer.Start()
        LogInd(k)
        Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
        Vent(1500)
        Return NORNETIX.My.MyProject.Forms.Plan_new
    End Function

    ''' <summary>"Rediger Kompetencer (BO)" of the right-click menu on Bo's Monday cell, with the steps Trin in the window.</summary>
    Private Sub Kompetencer(p As Plan_new, Trin As Action(Of Kompetence))
        Dim g As DataGridView = Ctl(p, "DataGridView1")
        Dim rc = g.GetCellDisplayRectangle(1, 0, False)
        Dim pt As New Drawing.Point(rc.X + 5, rc.Y + 5)
        Cursor.Position = g.PointToScreen(pt)
        Hæv(g, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0))
        Hæv(g, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, pt.X, pt.Y, 0))
        Dim Menu As ContextMenuStrip = Ctl(p, "contextMenuForColumn2")
        Dim Rediger = Menu.Items.OfType(Of ToolStripMenuItem).First(Function(x) x.Text = "Rediger Kompetencer (BO)")
        Menu.Close()
        IVinduet = Trin
        Rediger.PerformClick()
    End Sub

    Public Function Personlig(k As String) As String()
        Try
            Dim p = Ugeplan(k)
            Dim Bo = Sql("SELECT UserID FROM Bruger_planer WHERE Lnogle = @Lnogle AND id = 'BO'").Rows(0)(0).ToString
            Dim r As New List(Of String)
            Kompetencer(p, Sub(f)
                               f.TabControl1.SelectedTab = f.TabPage2
                               Dim g = f.DataGridView1
                               r.Add(f.PersonComboBox.Text & "|" & String.Join(",", g.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells(0).Value)))
                               Dim Knap = Sub(Funktion As String, b As Button)
                                              Dim Raekke = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = Funktion)
                                              g.CurrentCell = Raekke.Cells(1)
                                              b.PerformClick()
                                              Dim t = Sql("SELECT Kompetence, Kompetence_alle FROM Bruger_planer WHERE Lnogle = @Lnogle AND UserID = " & Bo).Rows(0)
                                              Dim Idag = CInt(DatoHelper.datotodate(Today))
                                              Dim Nr = CStr(Raekke.Tag)
                                              Dim Celle = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = Funktion).Cells(1)
                                              r.Add(Funktion & ": " & KompetenceModule.HasUserKomp(t(0).ToString, "1", Nr, Idag, Idag) & "|" & KompetenceModule.HasUserKomp(t(1).ToString, "1", Nr, Idag, Idag) & "|" &
                                                    KompetenceModule.GetUserKompProcentAndDates(t(0).ToString, "1", Nr, Idag, Idag).ToString.Split("|"c)(2) & " vist " & CStr(Celle.Value) & "|" & If(Celle.Style.BackColor.IsEmpty, "", Celle.Style.BackColor.Name))
                                          End Sub
                               Knap("Aftenvagt", f.Button1)
                               Knap("Dagvagt", f.ButtonGreen)
                               Knap("Dagvagt", f.OplaeringButton)
                               Knap("Aftenvagt", f.ButtonRemoveGreen)
                               f.Fortryd.PerformClick()
                               Dim Efter = Sql("SELECT Kompetence, Kompetence_alle FROM Bruger_planer WHERE Lnogle = @Lnogle AND UserID = " & Bo).Rows(0)
                               r.Add(IsDBNull(Efter(0)) & "|" & IsDBNull(Efter(1)))
                           End Sub)
            Return r.ToArray
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function

    Public Function V3(k As String) As String()
        Try
            Dim p = Ugeplan(k)
            Sql("INSERT INTO Plan_Autoroaster_Vagter (VagtID, Lnogle, Aplan, Name, FunktionId, UgeplanKodeId, SammeKodeAlleDage, UgeplanKodeIds, GetCountsperWeekFromUA, ColorARGB, Activ, MinCountsPerWeekday, MaxCountsPerWeekday, PairShift, StartTime, EndTime, RequiresNextDayOff, RequireBFFriBefore, RequireBFMonAfter, DayGroups, SortOrder, BalanceDay, CompetencyLevelRequirements, AllowCompetencyFallback, HeavyDuty) " &
                "VALUES ('D1', @Lnogle, 1, 'Dagvagt', '1', '', 0, '', 0, -1, 1, '1,1,1,1,1,1,1', '1,1,1,1,1,1,1', 0, '07:00:00', '15:00:00', 0, 0, 0, '', 0, 0, '', 0, 0)")
            Kompetencer(p, Sub(f)
                               Dim Raekke = f.KompDGV.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = "Bo Berg").Index
                               Dim Kolonne = f.KompDGV.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.HeaderText = "Dagvagt").Index
                               Hæv(f.KompDGV, "OnCellContentClick", New DataGridViewCellEventArgs(Kolonne, Raekke))
                           End Sub)
            Vent(500)
            CType(Ctl(p, "AutoplanToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Vent(1000)
            Dim a = NORNETIX.My.MyProject.Forms.AutoStart
            CType(Ctl(a, "Weeks"), NumericUpDown).Value = 4
            CType(Ctl(a, "DateTimePicker1"), DateTimePicker).Value = DatoHelper.FindFirstDateInWeek(Today.AddDays(7))
            CType(Ctl(a, "ButtonV3"), Button).PerformClick()
            Vent(500)
            Dim Vagter = a.currentStaff.Where(Function(e) e.Schedule.Contains("Dagvagt")).ToList
            Return {String.Join(",", Vagter.Select(Function(e) e.Name)), CStr(Vagter.Sum(Function(e) e.Schedule.Count(Function(v) v = "Dagvagt")))}
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
    End Function
End Class
