Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The norm periods of the sample's plan, made in "Norm perioder admin..." from the overview's Plan rediger menu
''' after anne's log-in behind the licence, on the sample department under a random key in a database of its own,
''' with Bo in the plan's first norm group (Rediger data's Normperiode "1") and a wish period from this week. One
''' run in an AppDomain of its own clicks through the jobs in turn; each test checks one job.
''' </summary>
Public Class NormTests
    Implements IClassFixture(Of JobRun(Of NormJobs))

    Private ReadOnly Run As JobRun(Of NormJobs)

    Public Sub New(r As JobRun(Of NormJobs))
        Run = r
    End Sub

    ' A group "Fuldtid" and its four-week period from 1 January 2024, typed in and saved by Gem, are saved;
    ' "Normperiode opgørelse..." and the wish planner's "Genberegn normtimer" show Bo's period and its 148 hours.
    <Fact>
    Public Sub A_norm_period_made_in_the_admin_shows_in_the_statement_and_the_wish_planner()
        Dim Fra = New Date(2024, 1, 1).AddDays(28 * ((DatoHelper.FindFirstDateInWeek(Today) - New Date(2024, 1, 1)).Days \ 28))
        Dim Til = Fra.AddDays(27).ToString("dd-MM-yyyy")
        Assert.Equal({"Fuldtid|20240101,4,20991231", "Bo Berg|" & Fra.ToString("dd-MM-yyyy") & " - " & Til & "|148,00", "148|Norm periode: " & Fra.ToString("dd-MM-yyyy") & " / " & Til}, Run.Job("Periode"))
    End Sub

    ' Opened again, the group's period is chosen and its Slet answered Ja: the group keeps no period; then the
    ' group is chosen and its Slet answered Ja: the group is gone.
    <Fact>
    Public Sub Slet_removes_the_period_and_then_the_group()
        Assert.Equal({"Fuldtid|", ""}, Run.Job("Slet"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class NormJobs
    Inherits Jobkoersel

    Private Key As String
    Private Dialog As Action(Of Form)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 150}

    ''' <summary>
    ''' Answers message boxes (Slet's questions Ja, the error box Annuller, whose error is kept) and works a dialog
    ''' once it is shown, after the tick, so that the next ticks answer its message boxes; the dialog is then closed.
    ''' </summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Dim t = Beskedtekst(f)
                If t.StartsWith("En uforventet fejl") Then Fejl.Add(t.Split(vbTab)(1).Split(vbCr)(0))
                f.DialogResult = If(t.StartsWith("Vil "), DialogResult.Yes, If(t.StartsWith("En uforventet fejl"), DialogResult.Cancel, DialogResult.OK))
            ElseIf Dialog IsNot Nothing AndAlso (TypeOf f Is NormPerioderV2 OrElse TypeOf f Is NormOversigt) AndAlso f.Created AndAlso f.Visible Then
                Dim d = Dialog
                Dialog = Nothing
                f.BeginInvoke(New Action(Sub()
                                             Try
                                                 d(f)
                                             Catch ex As Exception
                                                 Fejl.Add(If(ex.InnerException, ex).Message)
                                             End Try
                                             If f.Visible Then f.Close()
                                         End Sub))
            End If
        Next
    End Sub

    ''' <summary>The pill that stands in the place of the form's designer button Navn, clicked.</summary>
    Private Shared Sub Klik(f As Form, Navn As String)
        Dim b As Control = Ctl(f, Navn)
        Hæv(b.Parent.Controls.OfType(Of PillButton).First(Function(p) p.Location = b.Location), "OnClick", EventArgs.Empty)
        Vent(300)
    End Sub

    ''' <summary>Nyheder's Redigere › Demoplan › Punkt clicked.</summary>
    Private Shared Sub Demoplan(Punkt As String)
        Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", Punkt).PerformClick()
    End Sub

    ''' <summary>The overview's Plan rediger item Tekst clicked, and Arbejd done in the dialog it opens.</summary>
    Private Sub PlanRediger(Tekst As String, Arbejd As Action(Of Form))
        Demoplan("Oversigt")
        Vent(Function() Application.OpenForms.OfType(Of Plan_new_OversigtLon).Any(Function(x) x.DataGridView1.RowCount > 0))
        Dialog = Arbejd
        Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Plan_new_OversigtLon, "Planrediger"), ToolStripMenuItem).DropDownItems, Tekst).PerformClick()
    End Sub

    ''' <summary>The plan's norm groups in the database: name|periods.</summary>
    Private Function Grupper() As String
        Return String.Join(";", Sql("SELECT NormNavn, Tid FROM Plan_Norm_Admin WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", Key)).Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1)))
    End Function

    Public Function Alle(k As String) As Dictionary(Of String, String())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Dim r As New Dictionary(Of String, String())
        Key = k
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Eksempel("NormTests", Key)
        Dim Mandag = DatoHelper.FindFirstDateInWeek(Today)
        Sql("INSERT INTO WishPlanAdmin (Lnogle, Aplan, PeriodeStart, PeriodeSlut, Meddelelse, MinNorm, MaxNorm, OpenForUser, Runde1, Runde2, Runde_Lukke3) VALUES (@Lnogle, 1, @Fra, @Til, '', -8, 8, 'True', @Fra, @Fra, @Til)",
            New SqlParameter("@Lnogle", Key), New SqlParameter("@Fra", DatoHelper.datotodate(Mandag)), New SqlParameter("@Til", DatoHelper.datotodate(Mandag.AddDays(27))))
        Sql("UPDATE Bruger_planer SET Plan_Ansat = ',1|20240101|30000101|0|Tj: 10002|1.0000|0|1|3|M' WHERE Lnogle = @Lnogle AND id = 'BO'", New SqlParameter("@Lnogle", Key))
        Closer.Start()
        Try
            LogInd(Key)
            Koer(r, "Periode", Function()
                                   Dim Vist As New List(Of String)
                                   PlanRediger("Norm perioder admin...", Sub(f)
                                                                              Klik(f, "AddName")
                                                                              CType(Ctl(f, "NormNameTextbox"), TextBox).Text = "Fuldtid"
                                                                              Klik(f, "SaveNormGruppeNavn")
                                                                              Klik(f, "AddPeriod")
                                                                              CType(Ctl(f, "DateTimePicker1"), DateTimePicker).Value = New Date(2024, 1, 1)
                                                                              CType(Ctl(f, "DateTimePicker2"), DateTimePicker).Value = New Date(2099, 12, 31)
                                                                              CType(Ctl(f, "NumericUpDown1"), NumericUpDown).Value = 4
                                                                              Klik(f, "SaveSingle")
                                                                              Klik(f, "CancelAll")
                                                                          End Sub)
                                   Vist.Add(Grupper())
                                   PlanRediger("Normperiode opgørelse...", Sub(f)
                                                                                Dim Rk = f.Controls.OfType(Of DataGridView).First.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells("Navn").Value) = "Bo Berg")
                                                                                Vist.Add(String.Join("|", Rk.Cells("Navn").Value, Rk.Cells("Periode").Value, Rk.Cells("Norm").Value))
                                                                            End Sub)
                                   Demoplan("Ønskeplan")
                                   Dim w = Aaben(Of Plan_Wish_Planner)()
                                   Dim Bo = Sql("SELECT Id1 FROM Bruger_a WHERE Bruger = 'bo'").Rows(0)(0).ToString
                                   Vent(Function() w.DataGridView1.Rows.Cast(Of DataGridViewRow).Any(Function(x) CStr(x.HeaderCell.Tag) = Bo))
                                   Dim i = w.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.HeaderCell.Tag) = Bo).Index
                                   Item(w.RedigerToolStripMenuItem.DropDownItems, "Genberegn normtimer").PerformClick()
                                   Vent(Function() Plan_Wish_Planner.Id1_Timer(i, 2) IsNot Nothing AndAlso Not Plan_Wish_Planner.Id1_Timer(i, 2).StartsWith("*"))
                                   Vist.Add(Plan_Wish_Planner.Id1_Timer(i, 3) & "|" & Plan_Wish_Planner.Id1_Timer(i, 5).Split(CChar(vbLf))(0).Trim)
                                   w.Close()
                                   Return Vist.ToArray
                               End Function)
            Koer(r, "Slet", Function()
                                Dim Vist As New List(Of String)
                                PlanRediger("Norm perioder admin...", Sub(f)
                                                                           Dim g As DataGridView = Ctl(f, "DataGridView2")
                                                                           g.CurrentCell = g(1, 0)
                                                                           Klik(f, "DelPeriod")
                                                                           Vist.Add(Grupper())
                                                                           g = Ctl(f, "DataGridView1")
                                                                           g.CurrentCell = g(1, 0)
                                                                           Klik(f, "DelName")
                                                                       End Sub)
                                Vist.Add(Grupper())
                                Return Vist.ToArray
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
