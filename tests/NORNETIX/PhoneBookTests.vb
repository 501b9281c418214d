Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' The phone book's editor on the sample department loaded under a key of its own into a database of its own.
''' The job logs in behind the licence as the login does and works through the buttons, menu items and grid a
''' user uses, in an AppDomain of its own with the program's config and the Danish culture.
''' </summary>
Public Class PhoneBookTests

    ' Nyheder's phone button, then Fil › "Telefon nr.": a row typed into the editor's new row is saved
    ' by Gem, the blank new row under it is not, and "opdatere" shows the number in the phone list.
    <Fact>
    Public Sub A_number_added_in_the_phone_book_editor_is_saved_and_shown()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Dorte Dahl|4242", "Dorte Dahl|4242"}, CType(StandIn.InDomain(GetType(PhoneBookJobs), "NorneTix.exe.config", "Telefon", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub

    ' With a past plan beside the front plan, the phone menu's department button names the department
    ' (the sample's Bet given a Katastrofe_Order).
    <Fact>
    Public Sub The_phone_menus_department_button_is_filled_also_with_a_past_plan()
        StandIn.SqlServer()
        StandIn.Soap()
        Assert.Equal({"Sengeafsnit"}, CType(StandIn.InDomain(GetType(PhoneBookJobs), "NorneTix.exe.config", "Beredskab", "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String()))
    End Sub
End Class

''' <summary>The job, run inside its own AppDomain; message boxes are closed and errors kept.</summary>
Public Class PhoneBookJobs
    Inherits MarshalByRefObject

    Private ReadOnly Shown As New List(Of String)
    Private Dialog As Action(Of Form)
    Private WithEvents Closer As New Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>Closes message boxes and works the modal editor while it is open (it blocks the job).</summary>
    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Shown.Add(Beskedtekst(f))
                f.Close()
            ElseIf TypeOf f Is Redtlf AndAlso Dialog IsNot Nothing Then
                Dim d = Dialog
                Dialog = Nothing
                d(f)
            End If
        Next
    End Sub

    Private Shared Sub Klik(c As Object)
        If TypeOf c Is ToolStripItem Then CType(c, ToolStripItem).PerformClick() Else Hæv(c, "OnClick", EventArgs.Empty)
        Vent(300)
    End Sub

    Public Function Telefon(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PhoneBookTests", k)
        LogInd(k)
        Klik(Ctl(NORNETIX.My.MyProject.Forms.Nyheder, "Tlf"))
        Dim t = NORNETIX.My.MyProject.Forms.Telefonreadonlytxt
        Dialog = Sub(f)
                     Dim g = f.Controls.OfType(Of DataGridView).First
                     Dim i = g.Rows.Count - 1
                     Skriv(g, g.Columns("Navn").Index, i, "Dorte Dahl")
                     Skriv(g, g.Columns("Tlf").Index, i, "4242")
                     ' On to the blank row under it, then Gem.
                     g.CurrentCell = g(g.Columns("Navn").Index, g.Rows.Count - 1)
                     Vent(300)
                     f.Controls.OfType(Of Button).First.PerformClick()
                 End Sub
        Klik(Ctl(t, "TelefonNrToolStripMenuItem"))
        Dim r As New List(Of String) From {String.Join(";", Sql("SELECT Navn, Tlf FROM Tlf WHERE Lnogle = @Lnogle", New SqlClient.SqlParameter("@Lnogle", k)).Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1)))}
        Klik(Ctl(t, "opdatere"))
        Dim l As DataGridView = Ctl(t, "DataGridView1")
        r.Add(String.Join(";", l.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).Select(Function(x) x.Cells("Navn").Value & "|" & x.Cells("Tlf").Value)))
        Closer.Stop()
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        Return r.Concat(Shown.Where(Function(s) s.StartsWith("Fejl:"))).ToArray
    End Function

    Public Function Beredskab(k As String) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.ToString)
        Eksempel("PhoneBookTests", k)
        Sql("INSERT INTO [Plan] (id, Lnogle, Navn, Front) VALUES (2, @Lnogle, 'Gammel plan', 'Outdate')", New SqlClient.SqlParameter("@Lnogle", k))
        Sql("UPDATE Bet SET Katastrofe_Order = 1 WHERE Lnogle = @Lnogle", New SqlClient.SqlParameter("@Lnogle", k))
        LogInd(k)
        Dim r As New List(Of String) From {NORNETIX.My.MyProject.Forms.Nyheder.BeredTlf1.Text}
        Closer.Stop()
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        Return r.Concat(Shown.Where(Function(s) s.StartsWith("Fejl:"))).ToArray
    End Function
End Class
