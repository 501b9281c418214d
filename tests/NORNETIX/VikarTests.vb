Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' A shift for sale edited in Vikar from its cell in the week plan, on the sample department (its plan with the
''' substitute module, [Plan].Vikar, which no window sets) under a key of its own, behind the licence, anne logged in.
''' </summary>
Public Class VikarTests

    ' The cell's menu "Opret vagt i 'til salg' Vikar" offers Sunday's day shift (1, no text); on the cell its sale
    ' panel shows, and a double-click on it opens Vikar, where 3 and a text are saved to the offer, still with no deadline.
    <Fact>
    Public Sub A_shift_for_sale_is_changed_in_Vikar_from_its_cell()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"1||0", "Panel: True", "3|Ring til Anne|0"}, CType(StandIn.InDomain(GetType(VikarJobs), "NorneTix.exe.config", "Salg", "V" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub

    ' Two shifts for sale on Sunday's day shift show as two bands on the cell's sale panel, the first offer at the
    ' top; a double-click on the top band opens that offer in Vikar, which saves 3 and a text to it.
    <Fact>
    Public Sub The_top_band_of_the_sale_panel_opens_the_first_offer()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"3|Ring til Anne;1|Anden"}, CType(StandIn.InDomain(GetType(VikarJobs), "NorneTix.exe.config", "ToTilbud", "V" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain: input boxes take their default, Vikar gets 3 and a text and Gem.</summary>
Public Class VikarJobs
    Inherits MarshalByRefObject

    Private ReadOnly Fejl As New List(Of String)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                f.DialogResult = DialogResult.OK
            ElseIf f.GetType Is GetType(Form) AndAlso f.AcceptButton IsNot Nothing AndAlso f.Visible Then
                f.AcceptButton.PerformClick()
            ElseIf TypeOf f Is Vikar AndAlso f.Tag Is Nothing AndAlso f.Visible Then
                f.Tag = "x"
                f.Controls.OfType(Of NumericUpDown).First.Value = 3
                f.Controls.OfType(Of TextBox).First.Text = "Ring til Anne"
                f.Controls.OfType(Of Button).First.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Anne logged in on the sample department under k with Vikar on, and Demoplan opened from Nyheder; Trin adds its results to the list; what goes wrong is added after them.</summary>
    Private Function Demoplan(k As String, Trin As Action(Of Plan_new, DataGridView, List(Of String))) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add("Fejl: " & e.Exception.ToString)
        Eksempel("VikarTests", k)
        Sql("UPDATE [Plan] SET Vikar = 'True' WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", k))
        Closer.Start()
        Dim r As New List(Of String)
        Try
            LogInd(k)
            Item(CType(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "RedigereToolStripMenuItem"), ToolStripMenuItem).DropDownItems, "Demoplan", "Demoplan").PerformClick()
            Dim p = NORNETIX.My.MyProject.Forms.Plan_new
            Dim Grid As DataGridView = Ctl(p, "DataGridView1")
            Vent(Function() Grid.Rows.Count > 0)
            Trin(p, Grid, r)
        Catch ex As Exception
            Fejl.Add("Fejl: " & ex.ToString)
        Finally
            Closer.Stop()
            For Each f In Application.OpenForms.Cast(Of Form).ToList
                f.Dispose()
            Next
        End Try
        Return r.Concat(Fejl).ToArray
    End Function

    Public Function Salg(k As String) As String()
        Return Demoplan(k, Sub(p, Grid, r)
                               Dim Tilbud = Function() String.Join(";", Sql("SELECT Antal, Tekst, Datoudlob FROM Vagtersalgtilbyd WHERE Lnogle = @Lnogle", New SqlParameter("@Lnogle", k)).Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1) & "|" & x(2)))
                               ' A right-click on Sunday's day shift, with the pointer on it, as the grid's menu reads it; the window,
                               ' wider than Xvfb's screen, is moved left to bring Sunday onto it.
                               p.Left = -1000
                               Vent(300)
                               Dim rc = Grid.GetCellDisplayRectangle(13, 0, False)
                               Cursor.Position = Grid.PointToScreen(New Drawing.Point(rc.X + 5, rc.Y + 5))
                               Hæv(Grid, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, rc.X + 5, rc.Y + 5, 0))
                               CType(Ctl(p, "contextMenuForColumn2"), ContextMenuStrip).Items.Cast(Of ToolStripItem).First(Function(x) x.Text = "Opret vagt i 'til salg' Vikar").PerformClick()
                               Vent(500)
                               r.Add(Tilbud())
                               Grid.CurrentCell = Grid(13, 0)
                               Vent(500)
                               Dim Panel As Panel = Ctl(p, "LedigVagtPanel")
                               r.Add("Panel: " & Panel.Visible)
                               Hæv(Panel, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                               Vent(500)
                               r.Add(Tilbud())
                           End Sub)
    End Function

    Public Function ToTilbud(k As String) As String()
        Return Demoplan(k, Sub(p, Grid, r)
                               For Each t In {"Første", "Anden"}
                                   Sql("INSERT INTO Vagtersalgtilbyd (Antal, Dato, Datoudlob, Lnogle, [Plan], Rum, Rumtype, Tekst) VALUES (1, @Dato, '0', @Lnogle, 1, 1, 'Dagvagt', @Tekst)",
                                       New SqlParameter("@Dato", CInt(Grid.Columns(13).HeaderCell.Tag)), New SqlParameter("@Lnogle", k), New SqlParameter("@Tekst", t))
                               Next
                               CType(Ctl(p, "OK"), Button).PerformClick()
                               Vent(Function() Grid.Rows.Count > 0)
                               p.Left = -1000
                               Grid.CurrentCell = Grid(13, 0)
                               Vent(500)
                               Hæv(CType(Ctl(p, "LedigVagtPanel"), Panel), "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                               Vent(500)
                               r.Add(String.Join(";", Sql("SELECT Antal, Tekst FROM Vagtersalgtilbyd WHERE Lnogle = @Lnogle ORDER BY Id1", New SqlParameter("@Lnogle", k)).Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1))))
                           End Sub)
    End Function
End Class
