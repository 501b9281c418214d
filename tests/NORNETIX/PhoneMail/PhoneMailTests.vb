Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports Independentsoft.Exchange
Imports NORNETIX

''' <summary>
''' The phone book's editor and a new mail over WebDAV, on the sample department loaded under a key of its
''' own into a database of its own, with a mail store of its own (Admin_server's Exchange_server and the
''' staff's mail addresses). Each job logs in behind the licence as the login does and works through the
''' buttons, menu items and grid a user uses, in an AppDomain of its own with the program's config and
''' the Danish culture.
''' </summary>
<Collection("Mail store")>
Public Class PhoneMailTests

    Private Shared Function Run(job As String) As String()
        StandIn.SqlServer()
        StandIn.Soap()
        Return CType(StandIn.InDomain(GetType(PhoneMailJobs), "NorneTix.exe.config", job, "P" & Guid.NewGuid.ToString("N").Substring(0, 12)), String())
    End Function

    ' Nyheder's phone button, then Fil › "Telefon nr.": a row typed into the editor's new row is saved
    ' by Gem, the blank new row under it is not, and "opdatere" shows the number in the phone list.
    <Fact>
    Public Sub A_number_added_in_the_phone_book_editor_is_saved_and_shown()
        Assert.Equal({"Dorte Dahl|4242", "Dorte Dahl|4242"}, Run("Telefon"))
    End Sub

    ' Over WebDAV a new mail reaches the addresses typed in both "Til" and "Cc".
    <Fact>
    Public Sub A_new_mail_over_WebDAV_reaches_its_Cc()
        Assert.Equal({"bo|Kursus", "carla|Kursus"}, Run("Cc"))
    End Sub
End Class

''' <summary>The jobs, run inside their own AppDomain; message boxes are answered and kept as they show.</summary>
Public Class PhoneMailJobs
    Inherits MarshalByRefObject

    Private Key As String
    Private Store As String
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

    Private Function Sql(q As String) As DataTable
        Return Vindue.Sql(q, New SqlParameter("@Lnogle", Key))
    End Function

    ''' <summary>The sample department under this job's key, with passwords, mail addresses and a WebDAV server, loaded as Loginform loads it.</summary>
    Private Sub Afdeling(k As String)
        Thread.CurrentThread.CurrentCulture = New CultureInfo("da-DK")
        Key = k
        Closer.Start()
        AddHandler Application.ThreadException, Sub(s, e) Shown.Add("Fejl: " & e.Exception.ToString)
        Forbind("PhoneMailTests" & k)
        Store = Path.Combine(Path.GetTempPath(), k)
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Store)
        connect_db.SQL_command(File.ReadAllText(Path.Combine(StandIn.Top, "003_NORNETIX", "src", "Database", "sample.sql")).Replace("DEMO01", k), "PhoneMailTests", Nothing, False)
        Sql("UPDATE Bruger_a SET Pass = '" & Encoder.Encodetext("hemmelig") & "', Exchange_Email = Bruger + '@test.dk'")
        Sql("UPDATE Admin_server SET Exchange_server = 'http://mail.test', Exchange_server_version = '2003'")
        ParameterGrouddata.Lokalnogle = k
        NORNETIX.My.MyProject.Forms.Loginform.Afdeling_Load()
        NORNETIX.My.MyProject.Forms.Loginform.Login("anne", "hemmelig", False)
        Vent(Function() NORNETIX.My.MyProject.Forms.Nyheder.UlastEmail.Enabled AndAlso Module2.listfolder_treenode.Nodes.Count > 0)
    End Sub

    ''' <summary>Closes the windows and the job's mail store; adds the errors shown.</summary>
    Private Function Slut(r As List(Of String)) As String()
        For i = 1 To 30
            If Application.OpenForms.Count = 0 Then Exit For
            Application.OpenForms(0).Close()
            Application.DoEvents()
        Next
        Closer.Stop()
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Nothing)
        If Directory.Exists(Store) Then Directory.Delete(Store, True)
        r.AddRange(Shown.Where(Function(s) s.StartsWith("Fejl:")))
        Return r.ToArray
    End Function

    Private Shared Sub Klik(c As Object)
        If TypeOf c Is ToolStripItem Then CType(c, ToolStripItem).PerformClick() Else Hæv(c, "OnClick", EventArgs.Empty)
        Vent(300)
    End Sub

    Public Function Telefon(k As String) As String()
        Afdeling(k)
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
        Dim r As New List(Of String) From {String.Join(";", Sql("SELECT Navn, Tlf FROM Tlf WHERE Lnogle = @Lnogle").Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & x(1)))}
        Klik(Ctl(t, "opdatere"))
        Dim l As DataGridView = Ctl(t, "DataGridView1")
        r.Add(String.Join(";", l.Rows.Cast(Of DataGridViewRow).Where(Function(x) Not x.IsNewRow).Select(Function(x) x.Cells("Navn").Value & "|" & x.Cells("Tlf").Value)))
        Return Slut(r)
    End Function

    Public Function Cc(k As String) As String()
        Afdeling(k)
        Klik(NORNETIX.My.MyProject.Forms.Nyheder.Ny_Email)
        Dim s = NORNETIX.My.MyProject.Forms.Send_besked
        s.Til_box.Text = "bo@test.dk"
        s.CC_box.Text = "carla@test.dk"
        s.Emne.Text = "Kursus"
        s.rtf1.Text = "Husk bogen"
        s.Button1.PerformClick()
        Dim r As New List(Of String)
        For Each b In {"bo", "carla"}
            r.AddRange(New Service("http://ews.test/EWS/Exchange.asmx", New Net.NetworkCredential(b & "@test.dk", "")).FindItem(StandardFolder.Inbox).Items.Select(Function(x) b & "|" & x.Subject))
        Next
        Return Slut(r)
    End Function
End Class
