' Lets the user pick recipients for a message from either the user's own mailbox contacts, read
' through the Independentsoft Exchange web services client, or a directory search of all users,
' and shown in one list view. The search button, or Enter in the search box, runs the source
' chosen in GroupBox. Each row carries the address in a hidden first column, which the
' double-click, Til and Cc handlers copy into the To or Cc list boxes. OK appends those lists to
' Send_besked's To and Cc fields and closes the form.
Imports Independentsoft
Imports System.Net
Imports System.DirectoryServices
Imports Exchange = Independentsoft.Exchange
Public Class Kontakter_EWS
    Dim folders As New ArrayList()

    Private Sub Load_page(sender As Object, e As EventArgs) Handles MyBase.Load
        GroupBox.Items.Add("Private kontakter")
        GroupBox.Items.Add("All users lists")
        GroupBox.SelectedIndex = 0

        ' This column has zero width, so it stays hidden, but it becomes each item's Text. The
        ' handlers that copy an address read Text, so column order must stay with the address
        ' first.
        ListView1.Columns.Add("E", 0, HorizontalAlignment.Left)
        ListView1.Columns.Add("Navn", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Titel", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Afdeling", 160, HorizontalAlignment.Left)
        ListView1.Columns.Add("Email", 270, HorizontalAlignment.Left)
        ListView1.Columns.Add("Location", 160, HorizontalAlignment.Left)

    End Sub
    ''' <summary>
    ''' Lists every person below the given OU that has a mailnickname, and writes the name, the
    ''' primary address and legacyExchangeDN to the console. Only a proxy address starting with
    ''' upper-case "SMTP:" is printed, and StartsWith is case-sensitive here, so lower-case "smtp:"
    ''' secondary addresses are skipped.
    ''' </summary>
    Private Sub get_all_user()
        Dim myPath As String = "LDAP://dc01.example/OU=Users,OU=Auto,OU=Site,OU=Organisation,DC=corp,DC=example"
        Dim myDirEntry As New DirectoryEntry(myPath, "ldapuser", "<password>")

        Dim lDirSearchr As New DirectorySearcher("(&(mailnickname=*)(objectCategory=person))") 'LDAP Abfrage
        lDirSearchr.SearchRoot = myDirEntry
        lDirSearchr.SearchScope = SearchScope.Subtree

        For Each sr As SearchResult In lDirSearchr.FindAll()
            Dim suchergebnis As ResultPropertyCollection = sr.Properties

            Dim alleNutzer As ResultPropertyValueCollection = suchergebnis.Item("name")
            Dim proxyadress As ResultPropertyValueCollection = suchergebnis.Item("proxyAddresses")
            Dim legacyexchangedn As ResultPropertyValueCollection = suchergebnis.Item("legacyExchangeDN")

            Dim i As Integer
            For i = 0 To proxyadress.Count - 1
                Dim l As String = proxyadress(i).ToString
                If l.StartsWith("SMTP:") Then
                    Console.WriteLine("Username = " + alleNutzer(0))
                    Console.WriteLine("Email = " + l)
                    Console.WriteLine("LegacyExchangeDN = " + legacyexchangedn(0))
                End If
            Next
        Next
        Console.Read()
    End Sub
    ''' <summary>
    ''' Fills the list from the default Contacts folder of the logged-in mailbox.
    ''' </summary>
    Private Sub Kontakter_Load()
        Dim service As New Exchange.Service
        ' Windows authentication uses the process's own credentials. Otherwise a user name and
        ' password are sent, and for "Office365" the user name is the logon user's Exchange
        ' address instead of the Outlook login name.
        If ParameterGrouddata.LoginMetodeAD = "WindowsAuthentication" Then
            Dim credential As ICredentials = System.Net.CredentialCache.DefaultCredentials
            service = New Exchange.Service(ParameterGrouddata.EWS_server, credential)
        Else
            Dim credential As ICredentials = New System.Net.NetworkCredential(ParameterGrouddata.OutlookLoginUsername, ParameterGrouddata.LoginPassword)
            If ParameterGrouddata.EWS_server_version = "Office365" Then
                credential = New System.Net.NetworkCredential(Plan_funk.Logon_user.ExchangeEmail, ParameterGrouddata.LoginPassword)
            End If
            service = New Exchange.Service(ParameterGrouddata.EWS_server, credential)
        End If
        ' A request version is set only for on-premises servers. It is mapped from the configured
        ' version string by GetEWSVersion.
        If ParameterGrouddata.EWS_server_version <> "Office365" Then
            service.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)
        End If


        Dim response As Exchange.FindItemResponse = service.FindItem(Exchange.StandardFolder.Contacts, Exchange.ContactPropertyPath.AllPropertyPaths)
        ListView1.Items.Clear()

        For i As Integer = 0 To response.Items.Count - 1
            Dim contact As Exchange.Item = response.Items(i)
            ' The folder can hold items that are not Contact, and those are skipped, so the row
            ' count can be below response.Items.Count.
            If TypeOf (contact) Is Exchange.Contact Then
                Dim yourContact As Exchange.Contact = contact
                Console.WriteLine("GivenName = " & yourContact.GivenName)
                Console.WriteLine("Surname = " & yourContact.Surname)

                Console.WriteLine("CompanyName = " & yourContact.CompanyName)

                Console.WriteLine("BusinessAddress = " & yourContact.BusinessAddress)

                Console.WriteLine("BusinessPhone = " & yourContact.BusinessPhone)

                Console.WriteLine("Email1DisplayName = " & yourContact.Email1DisplayName)

                Console.WriteLine("Email1Address = " & yourContact.Email1Address)


                Console.WriteLine("----------------------------------------------------------------")
                ' Six cells match the six columns from Load_page. The address fills both the
                ' hidden column and the visible Email column.
                Dim arr(5) As String
                arr(0) = yourContact.Email1Address
                arr(1) = yourContact.DisplayName
                arr(2) = yourContact.JobTitle
                arr(3) = yourContact.Department
                arr(4) = yourContact.Email1Address
                arr(5) = yourContact.OfficeLocation
                Dim itm As New ListViewItem(arr)

                ListView1.Items.Add(itm)

            End If

        Next i


    End Sub


    ''' <summary>
    ''' Searches the directory for users whose displayName contains the search text and shows at
    ''' most 30 of them.
    ''' </summary>
    Private Sub All_Users()
        Dim dsLDAP As DirectoryEntry = Nothing
        Dim rootDSE As DirectoryEntry = Nothing
        Dim TxtRName As String
        Dim TxtRDN As String
        Try

            ListView1.Items.Clear()
            ' The directory path is rebuilt from RootDSE on each search. If that lookup fails, the
            ' error is swallowed and the last value of ParameterGrouddata.LDAP is used.
            Try
                rootDSE = New DirectoryEntry("LDAP://RootDSE")
                TxtRName = rootDSE.Properties("DNSHostName").Value
                TxtRDN = rootDSE.Properties("defaultNamingContext").Value
                ParameterGrouddata.LDAP = "LDAP://" & TxtRName & "/" & TxtRDN

            Catch ex As Exception
            Finally
                If rootDSE IsNot Nothing Then rootDSE.Dispose()
            End Try
            dsLDAP = New DirectoryEntry(ParameterGrouddata.LDAP)
            dsLDAP.AuthenticationType = AuthenticationTypes.Secure
            dsLDAP.Username = ParameterGrouddata.LoginUsername
            dsLDAP.Password = ParameterGrouddata.LoginPassword
            Dim sreach As New System.DirectoryServices.DirectorySearcher(dsLDAP)
            ' The text is escaped so that the search box's characters can't change the filter. For
            ' example, "Ann" gives "(displayName=*Ann*)".
            sreach.Filter = "(displayName=*" + EscapeLdapFilter(sogbox.Text) + "*)"

            sreach.SizeLimit = 30
            Dim alleuser As Hashtable = New Hashtable()
            Using saveResults As SearchResultCollection = sreach.FindAll()
                For Each re As SearchResult In saveResults
                    Using entry As DirectoryEntry = re.GetDirectoryEntry()
                        Dim arr(5) As String
                        ' A property the entry lacks gives Nothing, and that cell shows empty.
                        arr(0) = entry.Properties("mail").Value
                        arr(1) = entry.Properties("displayName").Value
                        arr(2) = entry.Properties("Title").Value
                        arr(3) = entry.Properties("department").Value
                        arr(4) = entry.Properties("mail").Value
                        arr(5) = entry.Properties("l").Value
                        Dim itm As New ListViewItem(arr)
                        ListView1.Items.Add(itm)
                    End Using
                Next
            End Using

        Catch ex As System.Exception
            ' Any failure in binding or searching is only shown to the user, and the list stays as
            ' cleared.
            MsgBox(ex.Message)
        Finally
            If dsLDAP IsNot Nothing Then dsLDAP.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the characters that have meaning in an LDAP filter with a backslash and two hex
    ''' digits. For example, "a*(b" becomes "a\2a\28b". Nothing returns an empty string, which turns
    ''' the search into "*" plus "*".
    ''' </summary>
    Private Function EscapeLdapFilter(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ChrW(0)
                    sb.Append("\00")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Sog_knap.Click

        ' The strings must match the ones added to GroupBox in Load_page exactly. An unmatched
        ' selection does nothing.
        If GroupBox.SelectedItem = "Private kontakter" Then
            Kontakter_Load()
        End If
        If GroupBox.SelectedItem = "All users lists" Then
            All_Users()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a row adds its address to the To list. The sender is the list view, and its
    ''' focused item is read late-bound.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseDoubleClick
        ListBox1.Items.Add(ListView1.Items(sender.focuseditem.index).text)
    End Sub

    Private Sub Til_Click(sender As Object, e As EventArgs) Handles Til.Click
        ' Without a focused row there is nothing to add, and indexing would throw.
        If ListView1.FocusedItem Is Nothing Then Return
        ListBox1.Items.Add(ListView1.Items(ListView1.FocusedItem.Index).Text)
    End Sub

    Private Sub Cc_Click(sender As Object, e As EventArgs) Handles Cc.Click
        If ListView1.FocusedItem Is Nothing Then Return
        ListBox2.Items.Add(ListView1.Items(ListView1.FocusedItem.Index).Text)
    End Sub

    ''' <summary>
    ''' Each list is joined with a trailing ";", so "a" and "b" give "a;b;". When the field already
    ''' has text, its trailing ";" is trimmed and one ";" put in front, giving "x;a;b;".
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Dim i As Integer = 0
        Dim tilTekst As String = ""
        Dim ccTekst As String = ""
        For i = 0 To ListBox1.Items.Count - 1
            tilTekst += ListBox1.Items.Item(i) & ";"
        Next
        For i = 0 To ListBox2.Items.Count - 1
            ccTekst += ListBox2.Items.Item(i) & ";"
        Next
        ' Empty lists still append a separator. For example, a field holding "x;" with no entries
        ' becomes "x" + ";" + "" = "x;", so it is unchanged.
        If Send_besked.Til_box.Text = "" Then
            Send_besked.Til_box.Text = tilTekst
        Else
            Send_besked.Til_box.Text = Send_besked.Til_box.Text.TrimEnd(";"c) + ";" + tilTekst
        End If
        If Send_besked.CC_box.Text = "" Then
            Send_besked.CC_box.Text = ccTekst
        Else
            Send_besked.CC_box.Text = Send_besked.CC_box.Text.TrimEnd(";"c) + ";" + ccTekst
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Enter reuses the search button's click, so it follows the same source choice.
    ''' </summary>
    Private Sub sogbox_TextChanged(sender As Object, e As KeyEventArgs) Handles sogbox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Sog_knap.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching Send_besked, so the To and Cc picks are discarded.
    ''' </summary>
    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        Me.Close()
    End Sub
End Class
