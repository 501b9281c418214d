' Runs the program's mail, calendar and message code against a temporary mail store and checks the
' results by reading the mailboxes back. The constructor points NORNETIX_MAILSTORE at a fresh
' folder and sets the shared EWS settings in ParameterGrouddata. Each test seeds mailboxes through
' an Independentsoft Service, then calls a module method through Run or drives a form. Dispose
' clears the variable and deletes the folder. The environment variable and the static settings are
' process-wide, so the class shares the "Mail store" collection with other tests that set them,
' and xUnit does not run members of one collection in parallel.
Imports Independentsoft.Exchange
Imports NORNETIX

' The program's mail, calendar and message jobs, run against the Exchange stand-ins and their local
' mail store in a temporary folder. The modules holding these jobs are Friend, so they are reached
' by name.
<Collection("Mail store")>
Public Class MailAndCalendarTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per instance, and xUnit makes one instance per test, so no test sees another's
    ''' mail.
    ''' </summary>
    Private ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "nornetix-mail-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' These settings stay in static fields after the test and are set again by each test's
    ''' constructor.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Store)
        ParameterGrouddata.EWS = True
        ParameterGrouddata.EWS_server = "https://ews.test/EWS/Exchange.asmx"
        ParameterGrouddata.EWS_server_version = "2010"
        ParameterGrouddata.LoginMetodeAD = ""
        ParameterGrouddata.OutlookLoginUsername = "alice@test.dk"
        ParameterGrouddata.LoginPassword = "pw"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("NORNETIX_MAILSTORE", Nothing)
        If Directory.Exists(Store) Then Directory.Delete(Store, True)
    End Sub

    ''' <summary>
    ''' Invokes a public shared method by name with Nothing as target; a missing module or method
    ''' fails as a NullReferenceException.
    ''' </summary>
    Private Shared Function Run(moduleName As String, method As String, ParamArray args As Object()) As Object
        Return GetType(ParameterGrouddata).Assembly.GetType("NORNETIX." & moduleName).GetMethod(method).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' A mailbox is opened by address alone, with an empty password.
    ''' </summary>
    Private Shared Function Mailbox(address As String) As Service
        Return New Service("https://ews.test/EWS/Exchange.asmx", New Net.NetworkCredential(address, ""))
    End Function

    <Fact>
    Public Sub CalendarLookUp_ListsTheDaysAppointments_PrivateOnesWithoutText()
        ' Row 0 pairs the id "7" with bob's address, and maxnavne limits the list to that one row,
        ' so the lookup for "7" reaches bob's calendar.
        ParameterGrouddata.navne(0, 0) = "7"
        ParameterGrouddata.navne(0, 14) = "bob@test.dk"
        ParameterGrouddata.maxnavne = 1
        Dim bob = Mailbox("bob@test.dk")
        bob.CreateItem(New Appointment With {.Subject = "Kursus", .Body = New Body("<p>Husk bog</p>"), .StartTime = #5/9/2024 10:00:00 AM#, .EndTime = #5/9/2024 12:00:00 PM#})
        bob.CreateItem(New Appointment With {.Subject = "Læge", .IsPrivate = True, .StartTime = #5/9/2024 2:00:00 PM#, .EndTime = #5/9/2024 3:00:00 PM#})
        bob.CreateItem(New Appointment With {.Subject = "Ferie", .StartTime = #5/10/2024 8:00:00 AM#, .EndTime = #5/10/2024 4:00:00 PM#})

        ' Rows are split on Chr(255), and fields within a row on Chr(254). Only the two
        ' appointments on 9 May count; the 10 May one is left out.
        Dim rows = CStr(Run("Module3", "Outlook_Aftaler_EWS", "7", 20240509)).Split({Chr(255)}, StringSplitOptions.RemoveEmptyEntries)

        Assert.Equal(2, rows.Length)
        ' The body's HTML tags are expected to be stripped ("<p>Husk bog</p>" gives "Husk bog").
        Assert.Contains(rows, Function(r) r.StartsWith("7" & Chr(254)) AndAlso r.EndsWith(Chr(254) & "Kursus" & Chr(254) & "Husk bog"))
        ' The private appointment shows "Privat" as both subject and text.
        Assert.Contains(rows, Function(r) r.EndsWith(Chr(254) & "Privat" & Chr(254) & "Privat"))
    End Sub

    <Fact>
    Public Sub FetchingTheCalendar_TellsTheUserWhenItFails()
        ' A calendar file that cannot be read as XML makes the fetch fail.
        Directory.CreateDirectory(Path.Combine(Store, "alice@test.dk", "Calendar"))
        IO.File.WriteAllText(Path.Combine(Store, "alice@test.dk", "Calendar", "defekt.xml"), "defekt")
        Dim shown As New List(Of String)
        ' The timer closes each message box every 100 ms, so a modal box cannot block Hent_app,
        ' and it records the box's text.
        Using closer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                            shown.Add(Beskedtekst(f))
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            Run("Get_kalender_EWS", "Hent_app", #5/9/2024#, #5/9/2024#)
        End Using

        ' Exactly one message box is expected, neither silence nor a box for every item.
        Assert.Single(shown)
    End Sub

    <Fact>
    Public Sub SendingAMail_DeliversItToTheRecipientAndKeepsItInSentItems()
        Using f As New Send_besked With {.Tag = "Ny_email"}
            f.Show()
            f.Controls.Find("Til_box", True)(0).Text = "bob@test.dk"
            f.Controls.Find("Emne", True)(0).Text = "Vagtplan uge 20"
            f.Controls.Find("rtf1", True)(0).Text = "Hej Bob"
            CType(f.Controls.Find("Button1", True)(0), System.Windows.Forms.Button).PerformClick()
        End Using

        ' Bob's inbox must hold exactly one unread Message, sent from the configured
        ' OutlookLoginUsername.
        Dim received = Assert.IsType(Of Message)(Assert.Single(Mailbox("bob@test.dk").FindItem(StandardFolder.Inbox).Items))
        Assert.Equal("Vagtplan uge 20", received.Subject)
        Assert.Contains("Hej Bob", received.BodyPlainText)
        Assert.Equal("alice@test.dk", received.From.EmailAddress)
        Assert.False(received.IsRead)
        Assert.Single(Mailbox("alice@test.dk").FindItem(StandardFolder.SentItems).Items)
    End Sub

    <Fact>
    Public Sub OpeningAMail_SavesItsAttachmentsForTheMailView()
        Dim alice = Mailbox("alice@test.dk")
        Dim mail As New Message With {.Subject = "Rapport"}
        alice.CreateItem(mail, New StandardFolderId(StandardFolder.Inbox))
        Dim id = mail.ItemId
        Dim file = Path.Combine(Store, "rapport.txt")
        IO.File.WriteAllText(file, "tal")
        alice.CreateAttachment(New FileAttachment(file), id)
        ' The attachment folder is named by Get_folder_name for this item. The test creates it
        ' first and deletes it in Finally.
        Dim folder = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & CStr(Run("Module3", "Get_folder_name", id.Id, "0"))
        Directory.CreateDirectory(folder)
        Try
            Assert.Equal("rapport.txt|cid:|", Run("Module3", "Get_att", id.Id, "0"))
            Assert.Equal("tal", IO.File.ReadAllText(folder & "\rapport.txt"))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub MovingAMail_PutsItInTheChosenFolder()
        Dim alice = Mailbox("alice@test.dk")
        Dim mail As New Message With {.Subject = "Gammel"}
        alice.CreateItem(mail, New StandardFolderId(StandardFolder.Inbox))

        ' Takes the item id and the target folder's id string.
        Run("Module3", "Move_email_EWS", mail.ItemId, alice.GetFolder(StandardFolder.DeletedItems).FolderId.Id)

        Assert.Empty(alice.FindItem(StandardFolder.Inbox).Items)
        Assert.Equal("Gammel", Assert.Single(alice.FindItem(StandardFolder.DeletedItems).Items).Subject)
    End Sub

    <Fact>
    Public Sub WebdavFolderList_NamesTheMailboxFolders_WithTheirSortPrefixes()
        ParameterGrouddata.ExchangeServer = "http://mail.test"
        ParameterGrouddata.emailaddress_Loginname_for_exchange = "Carl@test.dk"
        Directory.CreateDirectory(Path.Combine(Store, "carl@test.dk", "Synkroniseringsfejl"))

        Dim folders = CStr(Run("Module2", "ListFolder")).Split("|"c)

        ' Names keep %20 for spaces, and leading "{" characters set the sort order: six for Inbox,
        ' three for Sent Items, two for Deleted Items.
        Assert.Contains("{{{{{{Inbox", folders)
        Assert.Contains("{{{Sent%20Items", folders)
        Assert.Contains("{{Deleted%20Items", folders)
        Assert.Contains("Calendar", folders)
        Assert.DoesNotContain(folders, Function(f) f.Contains("Synkroniseringsfejl"))
        ' ListFolder also fills this shared TreeView: node text has real spaces, and the tag keeps
        ' the encoded name.
        Dim tree = CType(GetType(ParameterGrouddata).Assembly.GetType("NORNETIX.Module2").GetField("listfolder_treenode").GetValue(Nothing), System.Windows.Forms.TreeView)
        Assert.Contains(tree.Nodes.Cast(Of System.Windows.Forms.TreeNode)(), Function(n) n.Text = "Sent Items" AndAlso CStr(n.Tag) = "Sent%20Items")
    End Sub
End Class
