Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports NORNETIX

''' <summary>
''' Admin's rooms and the watch list's admin (LogViewAdmin), opened from Nyheder's menus after a log-in
''' behind the licence as the sample's admin user (anne), on a database of its own with the sample data.
''' Each job runs in an AppDomain of its own; message boxes are answered Ja and kept as they show.
''' </summary>
<Collection("Mail store")>
Public Class AdminFromNyhederTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        Return CType(StandIn.InDomain(GetType(AdminFromNyhederJobs), "NorneTix.exe.config", job), String())
    End Function

    ' On "Beskeder (Rum)" Slet, answered Ja, deletes the room chosen in the shared list and in the
    ' department's list, from Rum and from the list.
    <Fact>
    Public Sub Slet_deletes_the_chosen_room_of_its_list()
        Assert.Equal({"Fællesrum|0|0", "1|0", "Er du sikker på at du vil slette?,Er du sikker på at du vil slette?", ""}, Run("Slet"))
    End Sub

    ' Slet on a room that another user has deleted since the list was loaded leaves the list with the
    ' rooms that are left.
    <Fact>
    Public Sub Slet_on_a_room_already_deleted_reloads_its_list()
        Assert.Equal({"Fællesrum|0|0", "1", ""}, Run("SletSlettet"))
    End Sub

    ' A member ticked with no watcher gives the message; Bo ticked on "Tilføj/fjern adgang" gets his
    ' ViewLog row and shows in the grid, and Carla ticked next is saved as his member.
    <Fact>
    Public Sub A_watcher_is_made_and_gets_the_member_ticked()
        Assert.Equal({"Opret en person før du vælger", "Bo Berg", "Bo Berg|True", "Carla Dam ( CARLA)", ""}, Run("Overvaagning"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain with the program's config.</summary>
Public Class AdminFromNyhederJobs
    Inherits MarshalByRefObject

    Private ReadOnly Shown As New List(Of String)
    Private ReadOnly Fejl As New List(Of String)
    Private WithEvents Closer As New Timer With {.Interval = 100}

    Private Sub Closer_Tick() Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                Shown.Add(Beskedtekst(f))
                f.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

    ''' <summary>The sample department, anne logged in with the admin right; Nyheder with its menus built.</summary>
    Private Function Nyheder() As Nyheder
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("da-DK")
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Fejl.Add(e.Exception.Message)
        Forbind("AdminFromNyhederTests" & Guid.NewGuid.ToString("N"))
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")), "AdminFromNyhederTests", Nothing, False)
        connect_db.SQL_command("UPDATE Bruger_a SET Pass = @Pass WHERE Bruger = 'anne'", "AdminFromNyhederTests", {New SqlParameter("@Pass", Encoder.Encodetext("hemmelig"))}, False)
        ParameterGrouddata.Lokalnogle = "DEMO01"
        Dim f = NORNETIX.My.MyProject.Forms.Loginform
        f.Afdeling_Load()
        f.Login("anne", "hemmelig", False)
        Dim n = NORNETIX.My.MyProject.Forms.Nyheder
        Vent(Function() Not n.LoadTimer.Enabled)
        ' The log-in's own messages (the user-code database, which no stand-in names) are not the job's.
        Shown.Clear()
        Return n
    End Function

    Private Function Slut(r As List(Of String)) As String()
        For i = 1 To 20
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
        r.Add(String.Join(",", Fejl))
        Return r.ToArray
    End Function

    Private Shared Function Felt(q As String) As String
        Return String.Join(",", Sql(q).Rows.Cast(Of DataRow).Select(Function(x) String.Join("|", x.ItemArray)))
    End Function

    Public Function Slet() As String()
        Nyheder.AdminToolStripMenuItem.PerformClick()
        Dim a = Application.OpenForms.OfType(Of Admin).First
        a.TabControl1.SelectedTab = a.TabPage2
        For Each Rum In {"Kontor", "Fællesrum"}
            a.TexttoListbox.Text = Rum
            a.IndsatFalles.PerformClick()
        Next
        a.TexttoListbox.Text = "Stue 1"
        a.Indsat1.PerformClick()
        a.ListBox17.SelectedIndex = 1
        a.SletFalles.PerformClick()
        a.ListBox1.SelectedIndex = 0
        a.Slet01.PerformClick()
        Dim r As New List(Of String) From {Felt("SELECT Rum, Afd, Bet FROM Rum WHERE Lnogle = 'DEMO01'"), a.ListBox17.Items.Count & "|" & a.ListBox1.Items.Count, String.Join(",", Shown)}
        Return Slut(r)
    End Function

    Public Function SletSlettet() As String()
        Nyheder.AdminToolStripMenuItem.PerformClick()
        Dim a = Application.OpenForms.OfType(Of Admin).First
        a.TabControl1.SelectedTab = a.TabPage2
        For Each Rum In {"Kontor", "Fællesrum"}
            a.TexttoListbox.Text = Rum
            a.IndsatFalles.PerformClick()
        Next
        a.ListBox17.SelectedIndex = 1
        Sql("DELETE FROM Rum WHERE Rum = 'Kontor'")
        a.SletFalles.PerformClick()
        Dim r As New List(Of String) From {Felt("SELECT Rum, Afd, Bet FROM Rum WHERE Lnogle = 'DEMO01'"), a.ListBox17.Items.Count.ToString}
        Return Slut(r)
    End Function

    Public Function Overvaagning() As String()
        Nyheder.LogViewAdminToolStripMenuItem1.PerformClick()
        Dim l = Application.OpenForms.OfType(Of LogViewAdmin).First
        Dim Carla = l.Listbox.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.Text.StartsWith("Carla"))
        l.Listbox.SelectedIndex = Carla
        l.Listbox.SetItemChecked(Carla, True)
        Dim r As New List(Of String) From {String.Join(",", Shown)}
        l.TabControl1.SelectedTab = l.TabPage2
        Dim Bo = l.ListBox1.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.Text.StartsWith("Bo"))
        l.ListBox1.SelectedIndex = Bo
        l.ListBox1.SetItemChecked(Bo, True)
        r.Add(String.Join(",", l.OversigtDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value)))
        l.TabControl1.SelectedTab = l.dddd
        Carla = l.Listbox.Items.Cast(Of Object).ToList.FindIndex(Function(x) x.Text.StartsWith("Carla"))
        l.Listbox.SelectedIndex = Carla
        l.Listbox.SetItemChecked(Carla, True)
        r.Add(Felt("SELECT Bruger_a.Navn, CASE WHEN InterestGroup = '-' + (SELECT CAST(Id1 AS varchar) FROM Bruger_a WHERE Bruger = 'carla') + '-' THEN 'True' ELSE 'False' END FROM ViewLog INNER JOIN Bruger_a ON Bruger_a.Id1 = UserID"))
        r.Add(String.Join(",", l.MedlemmerDGV.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells("Navn").Value)))
        Return Slut(r)
    End Function
End Class
