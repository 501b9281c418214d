' Contact picker form that fills a list view from either the signed-in user's Exchange contacts
' folder over WebDAV or a directory prefix search on display name, chosen by the drop-down set up
' on load. The search button and Enter in the search box both go through one dispatcher to the
' matching loader. Each row's zero-width first column holds the email address, so the row's Text
' is what the double-click, To and Cc handlers copy into the two list boxes. OK joins those lists
' with semicolons, appends them to the recipient fields of the Send_besked form, and closes.
Imports System.Net
Imports System.Web.HttpUtility

Public Class Kontakter


    Dim resource As Independentsoft.Webdav.Exchange.Resource = Nothing
    Private folders As New System.Collections.ArrayList

    Private Sub Load_page(sender As Object, e As EventArgs) Handles Me.Load
        ' These two strings are matched literally in the search button handler, so renaming one
        ' here without changing it there stops that source from loading.
        GroupBox.Items.Add("Private kontakter")
        GroupBox.Items.Add("All users lists")
        GroupBox.SelectedIndex = 0

        ' Width 0 hides this column, but it receives the email address, which makes it each
        ' ListViewItem's Text, the value copied to the To and Cc lists.
        ListView1.Columns.Add("E", 0, HorizontalAlignment.Left)
        ListView1.Columns.Add("Navn", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Titel", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Afdeling", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Email", 270, HorizontalAlignment.Left)
        ListView1.Columns.Add("Location", 160, HorizontalAlignment.Left)

    End Sub


    ''' <summary>
    ''' Searches every person with a mail nickname under the OU subtree and, for each proxyAddresses
    ''' value starting with uppercase "SMTP:" (the primary address by Exchange convention;
    ''' StartsWith is case-sensitive, so lowercase "smtp:" entries are skipped), writes name,
    ''' address and legacy DN to the console.
    ''' </summary>
    Private Sub get_all_user()
        Dim searchRoot As New System.DirectoryServices.DirectoryEntry("LDAP://dc01.example/OU=Users,OU=Auto,OU=Clinic,OU=Healthcare,OU=County,DC=corp,DC=example", "svc_contacts", "<ldap-password>")
        Dim search As New System.DirectoryServices.DirectorySearcher("(&(mailnickname=*)(objectCategory=person))")
        search.SearchRoot = searchRoot
        search.SearchScope = System.DirectoryServices.SearchScope.Subtree
        For Each result As System.DirectoryServices.SearchResult In search.FindAll
            Dim resultPropertyCollection As System.DirectoryServices.ResultPropertyCollection = result.Properties
            Dim usernameResultPropertyValueCollection As System.DirectoryServices.ResultPropertyValueCollection = resultPropertyCollection("name")
            Dim mail As System.DirectoryServices.ResultPropertyValueCollection = resultPropertyCollection("proxyAddresses")
            Dim legacyDnResultPropertyValueCollection As System.DirectoryServices.ResultPropertyValueCollection = resultPropertyCollection("legacyExchangeDN")

            Dim mailCount = mail.Count()
            For m = 0 To mailCount - 1
                Dim mailStr As String = mail(m).ToString
                If mailStr.StartsWith("SMTP:") Then
                    Console.WriteLine("Username = " + usernameResultPropertyValueCollection(0))
                    Console.WriteLine("Email = " + mailStr)
                    Console.WriteLine("LegacyExchangeDN = " + legacyDnResultPropertyValueCollection(0))
                End If
            Next
        Next
        Console.Read()
    End Sub

    Private Sub Kontakter_Load()

        Dim credentials1 As New NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)

        Dim myWebdavSession As New Independentsoft.Webdav.Exchange.WebdavSession(credentials1)
        ' The mailbox URL is the server, then "/exchange/", then the lowercased login name.
        myWebdavSession.UserMailbox = ParameterGrouddata.ExchangeServer + "/exchange/".ToLower + ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower


        Dim myResource As New Independentsoft.Webdav.Exchange.Resource(myWebdavSession)
        Dim MailMB = myResource.Mailbox

        myResource = New Independentsoft.Webdav.Exchange.Resource(myWebdavSession)
        ' This contacts-folder URL is both the search target and the FROM clause of the query
        ' below.
        Dim Contacts_maibox As String = myResource.Mailbox.Contacts

        ' Eight slots, indexes 0 to 7; when the version setting is neither "2007" nor "2003",
        ' every slot stays Nothing.
        Dim propertyNamesArray As Independentsoft.Webdav.Exchange.PropertyName() = New Independentsoft.Webdav.Exchange.PropertyName(7) {}
        'Exchange 2007 -----------------
        If ParameterGrouddata.Exchange_server_version = "2007" Then
            propertyNamesArray(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
            propertyNamesArray(1) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.FriendlyName
            propertyNamesArray(2) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Email1EmailAddress
            propertyNamesArray(3) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Organization
            propertyNamesArray(4) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Office
            propertyNamesArray(5) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Title
            propertyNamesArray(6) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Office
            propertyNamesArray(7) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.PermanentUrl
        End If
        'EXCHANGE 2007-------------
        'Exchange 2003-------------
        If ParameterGrouddata.Exchange_server_version = "2003" Then
            propertyNamesArray(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
            propertyNamesArray(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.DisplayName
            propertyNamesArray(2) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Email1EmailAddress
            propertyNamesArray(3) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Organization
            propertyNamesArray(4) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Department
            propertyNamesArray(5) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Title
            propertyNamesArray(6) = Independentsoft.Webdav.Exchange.Properties.ContactProperty.Office
            propertyNamesArray(7) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.PermanentUrl
        End If
        'Exchange 2003-------------------


        Dim sql11 As New Independentsoft.Webdav.Exchange.Sql.Select(propertyNamesArray)

        Dim sql22 As New Independentsoft.Webdav.Exchange.Sql.From(Contacts_maibox)

        Dim sql33 As New Independentsoft.Webdav.Exchange.Sql.Where()
        ' Only items whose content class is Person are returned, so distribution lists and other
        ' item types in the folder are left out.
        Dim condition1 As New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, Independentsoft.Webdav.Exchange.ContentClassType.Person)
        sql33.Add(condition1)
        Dim sqlquery As New Independentsoft.Webdav.Exchange.Sql.SqlQuery(sql11, sql22, sql33)

        Try
            ' Clearing happens inside the Try, so any failure below leaves the list empty and,
            ' because the Catch is empty, shows no message.
            ListView1.Items.Clear()
            Dim request As Independentsoft.Webdav.Exchange.MultiStatus = myResource.Search(Contacts_maibox, sqlquery)

            Dim myResult As Independentsoft.Webdav.Exchange.SearchResult = New Independentsoft.Webdav.Exchange.SearchResult(request, propertyNamesArray)
            Dim contacts As Independentsoft.Webdav.Exchange.SearchResultRecord() = myResult.Record

            For i As Integer = 0 To contacts.Length - 1
                Dim address1 As String = contacts(i).Address
                Dim properties As Independentsoft.Webdav.Exchange.Property() = contacts(i).[Property]


                ' Indexes follow propertyNamesArray: 2 (email) fills both the hidden column and
                ' Email, 1 is the name, 5 the title, 4 fills Afdeling with whatever slot 4 holds
                ' in the chosen version's layout, and 6 is the office.
                Dim oitem() As String = {properties(2).Value, properties(1).Value, properties(5).Value, properties(4).Value, properties(2).Value, properties(6).Value}

                Dim lvitem As New ListViewItem(oitem)

                ListView1.Items.Add(lvitem)

            Next
        Catch ex As Exception


        End Try


    End Sub

    Private Sub All_Users()

        Try

            ListView1.Items.Clear()

            ' Unlike get_all_user, credentials are set as properties here together with Secure
            ' authentication.
            Dim searchRoot As New System.DirectoryServices.DirectoryEntry("LDAP://dc01.example/OU=Users,OU=Auto,OU=Clinic,OU=Healthcare,OU=County,DC=corp,DC=example")
            searchRoot.AuthenticationType = DirectoryServices.AuthenticationTypes.Secure
            searchRoot.Username = "svc_contacts"
            searchRoot.Password = "<ldap-password>"
            Dim dirsearcher As New System.DirectoryServices.DirectorySearcher(searchRoot)
            With dirsearcher
                ' Backslash is escaped first so the backslashes added by the later replacements
                ' are not escaped again; typing a*(b gives (displayName=a\2a\28b*). The trailing *
                ' makes this a prefix match, so an empty box gives (displayName=*), matching any
                ' entry that has a display name.
                .Filter = "(displayName=" + sogbox.Text.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ControlChars.NullChar, "\00") + "*)"
                ' At most 30 entries come back, so a short prefix may leave matching people out.
                .SizeLimit = 30
            End With
            Dim myHashTable As New Hashtable()
            dirsearcher.PropertiesToLoad.Add("displayName")
            dirsearcher.PropertiesToLoad.Add("department")
            dirsearcher.PropertiesToLoad.Add("l")
            dirsearcher.PropertiesToLoad.Add("Title")
            Using myResults As DirectoryServices.SearchResultCollection = dirsearcher.FindAll()
            For Each srh As DirectoryServices.SearchResult In myResults

                ' Values are read through a fresh DirectoryEntry per result rather than from the
                ' loaded result properties, so mail is available even though it is not
                ' in PropertiesToLoad.
                Using de As DirectoryServices.DirectoryEntry = srh.GetDirectoryEntry()
                ' The order mirrors the columns added on load: mail (hidden Text), name, title,
                ' department, mail again, location.
                Dim oitem() As String = {de.Properties("mail").Value,
                                                             de.Properties("displayName").Value,
                                                             de.Properties("Title").Value,
                                                             de.Properties("department").Value,
                                                             de.Properties("mail").Value,
                                                             de.Properties("l").Value}

                Dim lvitem As New ListViewItem(oitem)
                ListView1.Items.Add(lvitem)
                End Using

            Next
            End Using
            ' The searcher and root entry are disposed only on success; when an exception is
            ' thrown these lines are skipped.
            dirsearcher.Dispose()
            searchRoot.Dispose()


        Catch ex As Exception

            ' The list was already cleared, so an error leaves it empty with just this message.
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Sog_knap.Click


        ' Both branches reach the same ListView, and each loader clears it first, so switching
        ' source replaces the rows rather than adding to them.
        If GroupBox.SelectedItem = "Private kontakter" Then
            Kontakter_Load()
        End If

        If GroupBox.SelectedItem = "All users lists" Then
            Call All_Users()

        End If
    End Sub

    ''' <summary>
    ''' Despite its name this runs on a double-click; sender is the list view itself, read
    ''' late-bound, and it adds the focused row's email to the To list.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.MouseDoubleClick

        ListBox1.Items.Add(ListView1.Items.Item(sender.focuseditem.index).text)

    End Sub

    Private Sub Til_Click(sender As Object, e As EventArgs) Handles Til.Click
        ' With nothing focused there is no row to copy, so the click does nothing.
        If ListView1.FocusedItem Is Nothing Then Return
        ListBox1.Items.Add(ListView1.Items.Item(ListView1.FocusedItem.Index).Text)
    End Sub

    Private Sub Cc_Click(sender As Object, e As EventArgs) Handles Cc.Click

        If ListView1.FocusedItem Is Nothing Then Return
        ' Same as the To button but fills the Cc list; repeated clicks add duplicates because
        ' nothing checks existing entries.
        ListBox2.Items.Add(ListView1.Items.Item(ListView1.FocusedItem.Index).Text)

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        Dim i As Integer = 0
        Dim til_str As String = ""
        Dim cc_str As String = ""
        ' Count minus one makes the loop run zero times when the list is empty, leaving til_str as
        ' "".
        Dim antal As Integer = ListBox1.Items.Count - 1

        For i = 0 To antal

            ' Every entry gets a trailing semicolon, so two entries a and b give "a;b;".
            til_str += ListBox1.Items.Item(i) & ";"
        Next
        Dim antal1 As Integer = ListBox2.Items.Count - 1

        For i = 0 To antal1

            cc_str += ListBox2.Items.Item(i) & ";"
        Next

        If Send_besked.Til_box.Text = "" Then
            Send_besked.Til_box.Text = til_str
        Else
            ' Trimming stops a doubled separator: an existing "x;" plus "a;b;" becomes "x;a;b;".
            ' With an empty To list, "x;" stays "x;".
            Send_besked.Til_box.Text = Send_besked.Til_box.Text.TrimEnd(";"c) + ";" + til_str
        End If

        ' Cc is merged by the same rule as To, independently, so one field can change while the
        ' other is left as it was.
        If Send_besked.CC_box.Text = "" Then
            Send_besked.CC_box.Text = cc_str
        Else
            Send_besked.CC_box.Text = Send_besked.CC_box.Text.TrimEnd(";"c) + ";" + cc_str
        End If

        Me.Close()


    End Sub


    ''' <summary>
    ''' Enter runs the same dispatch as the search button, so the current drop-down choice decides
    ''' which source is searched.
    ''' </summary>
    Private Sub sogbox_TextChanged(sender As Object, e As KeyEventArgs) Handles sogbox.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Sog_knap.PerformClick()
        End If
    End Sub

    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        ' Closes without touching Send_besked, so any picks in the two lists are dropped.
        Me.Close()
    End Sub


End Class
