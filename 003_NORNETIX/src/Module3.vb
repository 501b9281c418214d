' Connects the application to an Exchange mailbox over EWS. It fetches calendar appointments,
' builds a folder tree, lists, searches and opens mail, contacts and meeting requests, marks and
' moves items, and prepares reply and forward drafts. Most methods build their own Service from
' the shared login settings. Listings fill the Nyheder1 table and grid. A background thread then
' caches each e-mail row as doc.txt, doc.txt1 and its attachments, in a folder under
' HOStemp\TempFiler\emails named from the row index and the item id. Opening a message reads that
' cache first and falls back to the server, so a listing must come before any row-indexed view.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports Independentsoft.Exchange
Imports NORNETIX.Nyheder

Module Module3

    Public OutlookUpdatePlanLock As Boolean = False
    Public property_Exchange As Independentsoft.Exchange.Property
    ''' <summary>
    ''' Folder tree that ListFolder fills. Each node's Tag holds an EWS folder id, or "Ulæst" for
    ''' the first node. These are the two kinds of sti value that Look_for_unread_message_EWS
    ''' understands: "Ulæst" selects unread Inbox mail, and any other value is fetched with
    ''' GetFolder as a folder id.
    ''' </summary>
    Public listfolder_treenode As New System.Windows.Forms.TreeView
    ''' <summary>
    ''' Reference to the Nyheder e-mail grid, stored by GetEmailInBackgground before it starts the
    ''' OEM thread, which reads rows through it. search_for_message_EWS starts OEM without setting
    ''' it, so it relies on an earlier GetEmailInBackgground call having stored the grid.
    ''' </summary>
    Dim EmailDGVKopi As DataGridView
    ''' <summary>
    ''' Progress text written after each user in Outlook_Aftaler_full_EWS, as current index,
    ''' Chr(255), last index. For three users it ends as "2" &amp; Chr(255) &amp; "2".
    ''' </summary>
    Public OutlookAftalerHentet As String
    ''' <summary>
    ''' Maps folder id text to the Folder object for every folder ListFolder found. GetFolderPath
    ''' walks parent ids through it, so it must be filled before any path is built.
    ''' </summary>
    Private folderTable As New Hashtable
    Private folders As New ArrayList()
    ''' <summary>
    ''' Set to True by the appointment functions on their error paths and checked before every user
    ''' in Outlook_Aftaler_full_EWS. This module never sets it back to False, so a new multi-user
    ''' fetch needs it reset first; otherwise it stops with "Error 4" at the first user.
    ''' </summary>
    Public CancelOutlookAftaler As Boolean
    ''' <summary>
    ''' Maps the configured version text to the library's RequestServerVersion by exact,
    ''' case-sensitive comparison. "2010SP3" maps to the same value as "2010SP2", and any text not
    ''' listed keeps the starting value of 1. Callers skip this under the Office365 setting and
    ''' leave the service's own default.
    ''' </summary>
    Public Function GetEWSVersion(ByVal version As String) As Independentsoft.Exchange.RequestServerVersion
        Dim validServerVersion As Independentsoft.Exchange.RequestServerVersion
        validServerVersion = 1

        If version = "2007" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2007
        If version = "2007SP1" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2007_SP1
        If version = "2010" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2010
        If version = "2010SP1" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2010_SP1
        If version = "2010SP2" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2010_SP2
        If version = "2010SP3" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2010_SP2
        If version = "2013" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2013
        If version = "2016" Then validServerVersion = RequestServerVersion.Microsoft_Exchange_Server_2016

        Return validServerVersion
    End Function
    ''' <summary>
    ''' Creates one sample appointment in a fixed mailbox's calendar, using a Service built with
    ''' fixed credentials instead of the login settings that the other methods read.
    ''' </summary>
    Sub CreateTestAppointmentEWS()
        Dim nc As System.Net.NetworkCredential
        nc = New System.Net.NetworkCredential("YOUR_USERNAME", "YOUR_PASSWORD")
        Dim service As Independentsoft.Exchange.Service = New Independentsoft.Exchange.Service(EWS_server, nc)
        ' The version is set only when the setting isn't Office365, the same rule every other
        ' method here applies.
        If EWS_server_version <> "Office365" Then
            service.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Try
            ' For EWS Principal
            Dim mailbox As Independentsoft.Exchange.Mailbox = New Independentsoft.Exchange.Mailbox("test@mailbox.example")
            ' Distinguished Calendar folder of the mailbox named here, not of the logged-on
            ' account.
            Dim calendarId As Independentsoft.Exchange.StandardFolderId = New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, mailbox)

            ' -- Create normal appointment
            Dim apptNormal As Independentsoft.Exchange.Appointment = New Independentsoft.Exchange.Appointment
            apptNormal.Subject = "Test"
            apptNormal.Body = New Independentsoft.Exchange.Body("Body text")
            ' Both times count from midnight of today's local date, so the appointment runs from
            ' 10:00 to 12:00 tomorrow and always lasts two hours.
            apptNormal.StartTime = Date.Today.AddDays(1).AddHours(10)
            apptNormal.EndTime = Date.Today.AddDays(1).AddHours(12)
            apptNormal.Location = "My Office"

            apptNormal.ReminderIsSet = True
            ' The reminder fires 30 minutes before the start, at 09:30.
            apptNormal.ReminderMinutesBeforeStart = 30

            ' Create the calendar event.
            Dim response As Independentsoft.Exchange.CreateItemResponse = service.CreateItem(apptNormal, calendarId)

        Catch ex As Independentsoft.Exchange.ServiceRequestException
            ' Library errors print both the message and the server's XML reply, then wait on
            ' Console.Read.
            Console.WriteLine("Error: " + ex.Message)
            Console.WriteLine("Error: " + ex.XmlMessage)
            Console.Read()
        Catch ex As System.Net.WebException
            ' Network-level failures print only the exception message before waiting the same way.
            Console.WriteLine("Error: " + ex.Message)
            Console.Read()
        End Try

    End Sub
    ''' <summary>
    ''' Collects the calendar appointments of several users for a range of days into one delimited
    ''' string. Bruger holds user ids separated by Chr(255); startdat and slutdat are day numbers
    ''' that DatoHelper.datetodato turns into dates. The result is records of seven
    ''' Chr(254)-separated fields, each ended by Chr(255). The fields are id, start date, start
    ''' time, end date, end time, subject and body. Then come Chr(253) and a CR LF list of per-user
    ''' problems. Failures before the user loop return Chr(253) followed by an error code.
    ''' </summary>
    Public Function Outlook_Aftaler_full_EWS(ByVal Bruger As String, startdat As Integer, slutdat As Integer)
        ' Breadcrumb of the steps reached, reported only inside the "Error 5" text. A failure
        ' while the service is being created leaves it as "01-", because "1-" is appended to the
        ' starting "0".
        Dim hops As String = "0"
        ' When appointment display is off nothing is fetched, and the final Return "" runs.
        If ExchangeAppointmentShow Then
            ' Without an OutlookLoginUsername the fetch flags cancellation and returns Chr(253) &
            ' "Error 1", with an empty result part.
            If OutlookLoginUsername Is Nothing OrElse OutlookLoginUsername = "" Then
                CancelOutlookAftaler = True
                Return Chr(253) & "Error 1"
            End If

            Dim strRetur As String = ""

            ' EWS can be switched off at run time; ListFolder does so when its folder search
            ' fails. The Else branch then returns "Error 2".
            If EWS Then
                'som string
                Dim brugere() As String = Bruger.Split(Chr(255))
                Dim i As Integer
                Dim strBufferEMN As String = ""

                Try

                    hops += "1-"

                    ' The parameterless Service is replaced in both branches below by one bound to
                    ' EWS_server.
                    Dim email_reg As New Independentsoft.Exchange.Service
                    ' Under WindowsAuthentication the process's current Windows credentials are
                    ' used and the stored password plays no part.
                    If LoginMetodeAD = "WindowsAuthentication" Then
                        Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                        email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
                    Else
                        Dim nc As System.Net.NetworkCredential
                        nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                        ' Under the Office365 setting the user name becomes the logged-on user's
                        ' Exchange e-mail, with the same password.
                        If EWS_server_version = "Office365" Then
                            nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                        End If

                        email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)
                    End If

                    hops += "2-"
                    ' Office365 services keep the library's default version. Every other setting
                    ' goes through GetEWSVersion, so an unrecognised version string still gets its
                    ' starting value.
                    If EWS_server_version <> "Office365" Then
                        email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
                    End If
                    hops += "3"

                    ' Each request may take 30 000 ms. A timeout during one user's mailbox read
                    ' lands in the per-user Catch and is written to the problem buffer instead of
                    ' ending the loop.
                    email_reg.Timeout = 30000
                    hops += "4-"


                    ' Cleared before the loop so a progress reader sees no value left over from an
                    ' earlier call.
                    OutlookAftalerHentet = ""

                    ' One pass per user entry. The cancel check, address lookup and mailbox read
                    ' all happen inside the pass, so one user's failure does not stop the others.
                    For i = 0 To brugere.Length - 1
                        hops += "4-"
                        ' Runs before every user. A cancel raised elsewhere, or left over from an
                        ' earlier error, ends the fetch with "Error 4" and discards appointments
                        ' gathered so far.
                        If Not CancelOutlookAftaler = False Then
                            Return Chr(253) & "Error 4"
                        End If


                        hops += "5-"
                        If Not brugere(i) = "" Then
                            hops += "6-"
                            ' The user's Exchange address. An empty result leads to the "ingen
                            ' mail adresse" line in the problem buffer.
                            Dim ff As String = NORNETIX.DatoHelper.Id1toExchangemail(brugere(i)).ToString.Trim
                            hops += "7-"
                            Dim strEmail As String = ""

                            strEmail = Exchange_server_Kald & Alle_Users.GetMailFromId1(brugere(i))

                            hops += "8-"

                            If Not ff = "" Then
                                hops += "9-"

                                Try

                                    Try
                                        ' A logged-on name starting with "admin" in any case, or
                                        ' equal to "Testbruger", leaves the whole user loop at the
                                        ' first user with an address, so the appointment part of
                                        ' the result is empty. A missing name throws here, and the
                                        ' empty Catch ignores it.
                                        If Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 OrElse Logon_user.Navn = "Testbruger" Then
                                            Exit For
                                        End If
                                    Catch ex As Exception

                                    End Try

                                    ' Create mailbox instance of different user

                                    Dim mailbox As New Independentsoft.Exchange.Mailbox(ff)
                                    ' Distinguished Calendar folder of that user's mailbox,
                                    ' addressed through the mailbox rather than through the
                                    ' logged-on account.
                                    Dim calendarId As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, mailbox)

                                    Dim startDate As Date
                                    Dim endDate As Date
                                    startDate = DatoHelper.datetodato(startdat, "")
                                    endDate = DatoHelper.datetodato(slutdat, "")

                                    Dim startDateInclusiveFilter As Independentsoft.Exchange.IsGreaterThanOrEqualTo
                                    Dim endDateInclusiveFilter As Independentsoft.Exchange.IsLessThanOrEqualTo
                                    Dim calendarFilter As Independentsoft.Exchange.And

                                    startDateInclusiveFilter = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(AppointmentPropertyPath.StartTime, startDate)
                                    endDateInclusiveFilter = New Independentsoft.Exchange.IsLessThanOrEqualTo(AppointmentPropertyPath.EndTime, endDate)
                                    calendarFilter = New Independentsoft.Exchange.And(startDateInclusiveFilter, endDateInclusiveFilter)

                                    Dim sortOrder As List(Of PropertyOrder) = New List(Of PropertyOrder)
                                    sortOrder.Add(New PropertyOrder(AppointmentPropertyPath.StartTime, SortDirection.Ascending))

                                    ' Create calendar view. Specify the period to view.
                                    Dim view As CalendarView = New CalendarView(startDate, endDate.AddDays(1))

                                    ' All appointment properties are requested, so subject, plain
                                    ' body and the private flag are available without a second
                                    ' call per item.
                                    Dim response As Independentsoft.Exchange.FindItemResponse = email_reg.FindItem(calendarId, AppointmentPropertyPath.AllPropertyPaths, view)

                                    Dim itemNr As Integer

                                    For itemNr = 0 To response.Items.Count - 1
                                    Next

                                    hops += "10-"

                                    For j = 0 To response.Items.Count - 1
                                        ' Only Appointment items become records; any other item
                                        ' type in the calendar is passed over.
                                        If TypeOf response.Items(j) Is Independentsoft.Exchange.Appointment Then
                                            ' Each item is read in its own Try, so one unreadable
                                            ' appointment is dropped silently and the rest still
                                            ' come through.
                                            Try
                                                Dim appointment As Appointment = response.Items(j)

                                                Dim startTime As Date = appointment.StartTime
                                                Dim endTime As Date = appointment.EndTime

                                                ' Private appointments keep their dates and times
                                                ' but show "Privat" in place of subject and body, so
                                                ' their text is not included in the result.
                                                If Not appointment.IsPrivate Then
                                                    ' For user "17" with a 10:00–12:00 appointment
                                                    ' titled "Møde", the record is 17, start date,
                                                    ' 10:00, end date, 12:00, "Møde" and the plain body,
                                                    ' joined by Chr(254) and ended by Chr(255). Date and
                                                    ' time text follow the current culture's short
                                                    ' formats.
                                                    strRetur = strRetur & brugere(i) & Chr(254) & startTime.ToShortDateString & Chr(254) & startTime.ToShortTimeString & Chr(254) & endTime.ToShortDateString & Chr(254) & endTime.ToShortTimeString & Chr(254) & appointment.Subject & Chr(254) & appointment.BodyPlainText & Chr(255)
                                                Else
                                                    strRetur = strRetur & brugere(i) & Chr(254) & startTime.ToShortDateString & Chr(254) & startTime.ToShortTimeString & Chr(254) & endTime.ToShortDateString & Chr(254) & endTime.ToShortTimeString & Chr(254) & "Privat" & Chr(254) & "Privat" & Chr(255)
                                                End If

                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                    hops += "11-"

                                Catch ex As System.Exception

                                    Try
                                        ' On a per-user failure, the user's name and the exception
                                        ' text go into the problem buffer. If the name lookup
                                        ' itself fails, no line is written.
                                        strBufferEMN += DatoHelper.Id1toNavn(brugere(i)) & " " & ex.Message & vbCrLf
                                    Catch ex22 As Exception

                                    End Try

                                    ' Jumps to the progress update, so the loop carries on with
                                    ' the next user.
                                    GoTo sprunghop
                                End Try
                            Else
                                ' Users without an Exchange address are noted by name and skipped.
                                strBufferEMN += DatoHelper.Id1toNavn(brugere(i)) & " - ingen mail adresse" & vbCrLf

                            End If
                        End If

sprunghop:
                        ' Empty user entries also pass here. After the second of three users the
                        ' value reads "1" & Chr(255) & "2".
                        OutlookAftalerHentet = i & Chr(255) & brugere.Length - 1

                    Next

                    ' Normal end: appointments, Chr(253), problem buffer. Splitting on Chr(253)
                    ' separates the two parts.
                    Return strRetur & Chr(253) & strBufferEMN

                Catch ex As System.Exception

                    ' Errors outside the per-user Try, such as in building the service, set the
                    ' cancel flag. They return the problem buffer first, then Chr(253), then the
                    ' breadcrumb and message, which is the reverse of the normal layout.
                    CancelOutlookAftaler = True
                    Return strBufferEMN & Chr(253) & "Pass = " & hops & " - Error 5 " & ex.Message

                End Try

            Else
                ' Normal email
                CancelOutlookAftaler = True
                ' With EWS off there is no other source for appointments, so the fetch is flagged
                ' cancelled.
                Return Chr(253) & "Error 2"

            End If

        End If

        Return ""
    End Function
    ''' <summary>
    ''' Single-user, single-day version of Outlook_Aftaler_full_EWS. It returns the same
    ''' Chr(254)/Chr(255) records for one user id and one day number, but reports problems as the
    ''' whole result text ("Fejl: …" or a no-address message). It does not touch the cancel flag or
    ''' the progress text. Returns "" when EWS is off or Bruger is empty.
    ''' </summary>
    Public Function Outlook_Aftaler_EWS(ByVal Bruger As String, ByVal dat As Integer)
        If EWS Then
            Try
                Dim strRetur = ""

                Dim email_reg As New Independentsoft.Exchange.Service
                If LoginMetodeAD = "WindowsAuthentication" Then
                    Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                    email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
                Else
                    Dim nc As System.Net.NetworkCredential
                    nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                    If EWS_server_version = "Office365" Then
                        nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                    End If

                    email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

                End If

                If EWS_server_version <> "Office365" Then
                    email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
                End If

                ' 20 000 ms per request, shorter than the 30 000 ms of the multi-user fetch.
                email_reg.Timeout = 20000
                ' Create mailbox instance of different user

                If Not Bruger = "" Then
                    ' An empty address returns "Bruger ingen regions email i profil" instead of
                    ' records.
                    Dim ff As String = NORNETIX.DatoHelper.Id1toExchangemail(Bruger).ToString.Trim

                    If Not ff = "" Then

                        Try
                            Dim mailbox As New Independentsoft.Exchange.Mailbox(ff)
                            Dim calendarId As New Independentsoft.Exchange.StandardFolderId(StandardFolder.Calendar, mailbox)


                            Dim startDate As Date
                            Dim endDate As Date

                            ' datetodato's value is joined as text with a time of day and
                            ' converted back to Date. This gives a window from just after midnight
                            ' to just before the next midnight of that day.
                            startDate = (DatoHelper.datetodato(dat, "")) & " 00:00:00.001"
                            endDate = (DatoHelper.datetodato(dat, "")) & " 23:59:59.999"

                            Dim startDateInclusiveFilter As Independentsoft.Exchange.IsLessThanOrEqualTo
                            Dim endDateInclusiveFilter As Independentsoft.Exchange.IsGreaterThanOrEqualTo
                            Dim calendarFilter As Independentsoft.Exchange.And

                            startDateInclusiveFilter = New Independentsoft.Exchange.IsLessThanOrEqualTo(AppointmentPropertyPath.StartTime, endDate)
                            endDateInclusiveFilter = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(AppointmentPropertyPath.EndTime, startDate)
                            calendarFilter = New Independentsoft.Exchange.And(startDateInclusiveFilter, endDateInclusiveFilter)

                            Dim sortOrder As List(Of PropertyOrder) = New List(Of PropertyOrder)
                            sortOrder.Add(New PropertyOrder(AppointmentPropertyPath.StartTime, SortDirection.Ascending))

                            ' Create calendar view. Specify the period to view.
                            Dim view As CalendarView = New CalendarView(startDate, endDate)

                            Dim response As Independentsoft.Exchange.FindItemResponse = email_reg.FindItem(calendarId, AppointmentPropertyPath.AllPropertyPaths, view)

                            ' Each appointment in the window becomes one record; private ones are
                            ' masked as in the multi-user function.
                            For j = 0 To response.Items.Count - 1

                                If TypeOf response.Items(j) Is Independentsoft.Exchange.Appointment Then

                                    Try
                                        Dim appointment As Appointment = response.Items(j)

                                        Dim startTime As Date = appointment.StartTime
                                        Dim endTime As Date = appointment.EndTime

                                        If Not appointment.IsPrivate Then
                                            ' Same record layout as the multi-user function, with
                                            ' Bruger as the first field.
                                            strRetur = strRetur & Bruger & Chr(254) & startTime.ToShortDateString & Chr(254) & startTime.ToShortTimeString & Chr(254) & endTime.ToShortDateString & Chr(254) & endTime.ToShortTimeString & Chr(254) & appointment.Subject & Chr(254) & appointment.BodyPlainText & Chr(255)
                                        Else
                                            strRetur = strRetur & Bruger & Chr(254) & startTime.ToShortDateString & Chr(254) & startTime.ToShortTimeString & Chr(254) & endTime.ToShortDateString & Chr(254) & endTime.ToShortTimeString & Chr(254) & "Privat" & Chr(254) & "Privat" & Chr(255)
                                        End If

                                    Catch ex As Exception
                                    End Try

                                End If
                            Next

                        Catch ex As System.Exception
                            ' Mailbox read errors name the address that was used, as "Fejl: (" &
                            ' address & ") " & message.
                            Return "Fejl: " & "(" & ff & ") " & ex.Message
                        End Try
                    Else
                        Return "Bruger ingen regions email i profil"
                    End If


                End If

                Return strRetur

            Catch ex As System.Exception
                ' Errors while setting up the service return "Fejl: " and the message. This is
                ' plain text, not a record list, so callers must tell the two apart.
                Return "Fejl: " & ex.Message
            End Try
        End If

        Return ""
    End Function
    ''' <summary>
    ''' Turns encoded folder-name text back into readable characters. It handles percent escapes for
    ''' %, *, :, &lt;, &gt;, space and the letters ø, Ø, å, Å, æ, Æ, plus the _x003F_, _xF8FF_ and
    ''' _xF8FE_ tokens for ?, / and \, and it removes "|". "Sendt%20post" becomes "Sendt post".
    ''' ListFolder applies it only to node text, so tags and table lookups keep the encoded form.
    ''' </summary>
    Public Function ReplaceFileChars(ByVal strFileName)
        Return CStr(strFileName).Replace("%25", "%").Replace("%2A", "*").Replace("_x003F_", "?").Replace("_xF8FF_", "/").Replace("%3A", ":").Replace("|", "").Replace("_xF8FE_", "\").Replace("%3C", "<").Replace("%3E", ">").Replace("%20", " ").Replace("%C3%B8", "ø").Replace("%C3%98", "Ø").Replace("%C3%85", "Å").Replace("%C3%A5", "å").Replace("%C3%A6", "æ").Replace("%C3%86", "Æ")
    End Function
    ''' <summary>
    ''' Builds the mailbox folder tree. One deep search reads every folder under the mailbox root.
    ''' GetFolderPath turns each folder into a "/"-joined path, the paths are sorted, and nodes up
    ''' to ten levels deep are added to listfolder_treenode under a first "Ulæst" node, each tagged
    ''' with its folder id. Returns the "|"-joined path list, still carrying its sort prefixes, or
    ''' Nothing when it stops early or fails.
    ''' </summary>
    Function ListFolder()

        ' A local key of "Testdb999" skips the whole folder load.
        If Lokalnogle = "Testdb999" Then Exit Function

        Try
            ' Logged-on names starting with "admin", in any case, get no folder tree.
            If Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then Exit Function

            ' Cleared so folders from an earlier call don't feed into the paths. Nodes are only
            ' appended below; the tree itself is not cleared here.
            folderTable.Clear()
            Dim strFolder As String = ""
            ' Lookup table of path and id pairs, one row per folder. Column 0 holds the path
            ' without its leading "/", column 1 the folder id text. Find_folderID searches it.
            Dim folder(200, 1) As String
            Dim indexfolder As Integer = 0

            Dim service As New Independentsoft.Exchange.Service

            If LoginMetodeAD = "WindowsAuthentication" Then
                ' Takes the process's default network credentials. Under Office365 only the user
                ' name is overwritten with the Exchange e-mail.
                Dim nc As System.Net.NetworkCredential = System.Net.CredentialCache.DefaultNetworkCredentials
                If EWS_server_version = "Office365" Then
                    nc.UserName = Logon_user.ExchangeEmail
                End If
                service = New Independentsoft.Exchange.Service(EWS_server, nc)
            Else
                Dim nc As New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                service = New Independentsoft.Exchange.Service(EWS_server, nc)
            End If

            If EWS_server_version <> "Office365" Then
                service.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim response As FindFolderResponse
            Try
                ' Deep traversal returns every folder below the mailbox root in one request, with
                ' all properties, so no per-folder calls are needed.
                response = service.FindFolder(StandardFolder.MailboxRoot, FolderPropertyPath.AllPropertyPaths, FolderQueryTraversal.Deep)
            Catch ex As Exception
                ' A failure here switches EWS off for the whole module, so later appointment calls
                ' take their non-EWS branches, and this function returns Nothing.
                EWS = False
                Exit Function
            End Try

            ' Each folder is keyed by its id text so GetFolderPath can look parents up by
            ' ParentId.
            For i As Integer = 0 To response.Folders.Count - 1
                Dim folderId = response.Folders(i).FolderId.Id
                Dim folder_Item = response.Folders(i)
                Try
                    ' A folder id seen twice makes Hashtable.Add throw; that is ignored, so the
                    ' first entry wins.
                    folderTable.Add(folderId, folder_Item)
                Catch ex As Exception

                End Try


            Next

            ' Resized to hold at least 201 rows, or one per folder when there are more: 300
            ' folders give rows 0–299. ReDim without Preserve starts the table empty, and rows for
            ' skipped folders stay Nothing at the end.
            ReDim folder(Math.Max(folderTable.Count - 1, 200), 1)

            ' Hashtable order is arbitrary, so rows are filled in no set order; Find_folderID
            ' searches them linearly either way.
            For Each folderId As String In folderTable.Keys
                Dim mappe As Folder = DirectCast(folderTable(folderId), Folder)

                ' Path such as "/Inbox/Projects", built from the parent chain in folderTable.
                Dim folderPath As String = GetFolderPath(mappe)
                Dim prefix As String = ""
                ' Brace prefixes on these well-known names (English, Danish and percent-encoded
                ' forms) only change where entries land in the Array.Sort below. They are removed
                ' from the sorted list right afterwards and never reach node text or the lookup
                ' table. When a name matches several lines, the last matching line sets the
                ' prefix.
                If InStr(mappe.DisplayName, "Inbox") > 0 Then prefix = "{{{{{{"

                If InStr(mappe.DisplayName, "Indbakke") > 0 Then prefix = "{{{{{{"

                If InStr(mappe.DisplayName, "Kladder") > 0 Then prefix = "{{{{{"
                If InStr(mappe.DisplayName, "Outbox") > 0 Then prefix = "{{{{"
                If InStr(mappe.DisplayName, "Udbakke") > 0 Then prefix = "{{{{"

                If InStr(mappe.DisplayName, "Sent") > 0 Then prefix = "{{{"

                If InStr(mappe.DisplayName, "Sendt%20post") > 0 Then prefix = "{{{"
                If InStr(mappe.DisplayName, "Deleted%20Items") > 0 Then prefix = "{{"
                If InStr(mappe.DisplayName, "Slettet%20post") > 0 Then prefix = "{{"
                If InStr(mappe.DisplayName, "U%C3%B8nsket%20e-mail") > 0 Then prefix = "{"

                ' Folders named exactly "Calendar" or "Kalendar" are left out of both the list and
                ' the lookup table.
                If mappe.DisplayName = "Calendar" Then Continue For
                If mappe.DisplayName = "Kalendar" Then Continue For

                ' GetFolderPath paths start with "/", and that slash is dropped: "/Inbox/Projects"
                ' is stored as "Inbox/Projects". Each folder adds one "|"-ended entry to strFolder
                ' and one row to the table, with the same plain path in both.
                If Not folderPath.ToString = "" AndAlso folderPath.Substring(0, 1) = "/" Then
                    strFolder = strFolder & prefix & folderPath.Substring(1, folderPath.ToString.Length - 1) & "|"
                    folder(indexfolder, 0) = folderPath.Substring(1, folderPath.ToString.Length - 1)
                    folder(indexfolder, 1) = mappe.FolderId.ToString
                    indexfolder = indexfolder + 1
                Else
                    strFolder = strFolder & prefix & folderPath & "|"
                    folder(indexfolder, 0) = folderPath
                    folder(indexfolder, 1) = mappe.FolderId.ToString
                    indexfolder = indexfolder + 1

                End If
            Next

            ' Drops the final "|". With no folders, strFolder stays "" and the split gives one
            ' empty entry.
            If strFolder.Length > 1 Then
                strFolder = strFolder.Substring(0, strFolder.Length - 1)
            End If

            ' One entry per kept folder, still carrying its prefix.
            Dim liste() As String = strFolder.Split("|")

            ' Sorted while the prefixes are still in place, so the well-known folders are ordered
            ' by their prefixes rather than by their names.
            Array.Sort(liste)
            Dim l As Integer = 0

            l = 0
            ' Strips the prefixes after sorting, so node text and Find_folderID lookups use plain
            ' paths that match column 0 of the table.
            For l = 0 To liste.Count - 1
                liste(l) = liste(l).ToString.Replace("{", "")
            Next

            ' rod1 to rod10 hold the path of the node just added at each depth. index to index10
            ' hold its position among its siblings, so the chained Nodes.Item calls can reach it
            ' again.
            Dim rod1 As String = ""
            Dim rod2 As String = ""
            Dim rod3 As String = ""
            Dim rod4 As String = ""
            Dim rod5 As String = ""
            Dim rod6 As String = ""
            Dim rod7 As String = ""
            Dim rod8 As String = ""
            Dim rod9 As String = ""
            Dim rod10 As String = ""

            Dim index As Integer = 0
            Dim index2 As Integer = 0
            Dim index3 As Integer = 0
            Dim index4 As Integer = 0
            Dim index5 As Integer = 0
            Dim index6 As Integer = 0
            Dim index7 As Integer = 0
            Dim index8 As Integer = 0
            Dim index9 As Integer = 0
            Dim index10 As Integer = 0

            ' Fixed first node for the unread view. Its Tag "Ulæst" is the sti value that makes
            ' Look_for_unread_message_EWS filter unread Inbox mail, and ReplaceFileChars leaves
            ' that text unchanged.
            Dim treenode As System.Windows.Forms.TreeNode = listfolder_treenode.Nodes.Add(ReplaceFileChars("Ulæst"))
            treenode.Tag = "Ulæst"

            For m = 0 To liste.Count - 1

                'Root
                If InStr(liste(m), "/") = 0 And Not liste(m) = "Journal" Then
                    treenode = listfolder_treenode.Nodes.Add(ReplaceFileChars(liste(m)))
                    ' The Tag holds the folder id from the lookup table, or "" when the path is
                    ' not found there.
                    treenode.Tag = Find_folderID(liste(m), folder)
                    ' The root's path, used to find its direct children.
                    rod1 = liste(m)

                    Dim n As Integer = 0

                    index = 0
                    For n = 0 To liste.Count - 1
                        '1. 

                        If InStr(liste(n), rod1 & "/") > 0 And liste(n).Length = liste(n).Replace("/", "").Length + 1 Then
                            ' Node text is the path with the parent prefix taken out, then
                            ' decoded: "A/B" under "A" shows as "B".
                            treenode.Nodes.Add(ReplaceFileChars(liste(n).Replace(rod1 & "/", "")))
                            ' index counts the children added under this root, so
                            ' Nodes.Item(index) reaches the node just added. It restarts at 0 for
                            ' each root, and each deeper level keeps its own counter the same way.
                            treenode.Nodes.Item(index).Tag = Find_folderID(liste(n), folder)

                            rod2 = liste(n)

                            Dim o As Integer = 0

                            index2 = 0
                            For o = 0 To liste.Count - 1
                                '2.
                                If InStr(liste(o), rod2 & "/") > 0 And liste(o).Length = liste(o).Replace("/", "").Length + 2 Then
                                    treenode.Nodes.Item(index).Nodes.Add(ReplaceFileChars(liste(o).Replace(rod2 & "/", "")))
                                    treenode.Nodes.Item(index).Nodes.Item(index2).Tag = Find_folderID(liste(o), folder)

                                    rod3 = liste(o)
                                    Dim p As Integer = 0

                                    index3 = 0
                                    For p = 0 To liste.Count - 1
                                        '3.
                                        If InStr(liste(p), rod3 & "/") > 0 And liste(p).Length = liste(p).Replace("/", "").Length + 3 Then
                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Add(ReplaceFileChars(liste(p).Replace(rod3 & "/", "")))
                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Tag = Find_folderID(liste(p), folder)

                                            rod4 = liste(p)
                                            Dim q As Integer = 0

                                            index4 = 0
                                            For q = 0 To liste.Count - 1
                                                '4.
                                                If InStr(liste(q), rod4 & "/") > 0 And liste(q).Length = liste(q).Replace("/", "").Length + 4 Then
                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Add(ReplaceFileChars(liste(q).Replace(rod4 & "/", "")))
                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Tag = Find_folderID(liste(q), folder)

                                                    rod5 = liste(q)
                                                    Dim r As Integer = 0

                                                    index5 = 0
                                                    For r = 0 To liste.Count - 1
                                                        '5.
                                                        If InStr(liste(r), rod5 & "/") > 0 And liste(r).Length = liste(r).Replace("/", "").Length + 5 Then
                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Add(ReplaceFileChars(liste(r).Replace(rod5 & "/", "")))
                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Tag = Find_folderID(liste(r), folder)

                                                            rod6 = liste(r)
                                                            Dim s As Integer = 0

                                                            index6 = 0
                                                            For s = 0 To liste.Count - 1
                                                                '6.
                                                                If InStr(liste(s), rod6 & "/") > 0 And liste(s).Length = liste(s).Replace("/", "").Length + 6 Then
                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Add(ReplaceFileChars(liste(s).Replace(rod6 & "/", "")))
                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Tag = Find_folderID(liste(s), folder)

                                                                    rod7 = liste(s)
                                                                    Dim t As Integer = 0

                                                                    index7 = 0
                                                                    For t = 0 To liste.Count - 1
                                                                        '7.
                                                                        If InStr(liste(t), rod7 & "/") > 0 And liste(t).Length = liste(t).Replace("/", "").Length + 7 Then
                                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Add(ReplaceFileChars(liste(t).Replace(rod7 & "/", "")))
                                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Tag = Find_folderID(liste(t), folder)

                                                                            rod8 = liste(t)
                                                                            Dim u As Integer = 0

                                                                            index8 = 0
                                                                            For u = 0 To liste.Count - 1
                                                                                '8.
                                                                                If InStr(liste(u), rod8 & "/") > 0 And liste(u).Length = liste(u).Replace("/", "").Length + 8 Then
                                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Add(ReplaceFileChars(liste(u).Replace(rod8 & "/", "")))
                                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Item(index8).Tag = Find_folderID(liste(u), folder)

                                                                                    rod9 = liste(u)
                                                                                    Dim v As Integer = 0

                                                                                    index9 = 0
                                                                                    For v = 0 To liste.Count - 1
                                                                                        '9.
                                                                                        If InStr(liste(v), rod9 & "/") > 0 And liste(v).Length = liste(v).Replace("/", "").Length + 9 Then
                                                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Item(index8).Nodes.Add(ReplaceFileChars(liste(v).Replace(rod9 & "/", "")))
                                                                                            treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Item(index8).Nodes.Item(index9).Tag = Find_folderID(liste(v), folder)

                                                                                            rod10 = liste(v)
                                                                                            Dim w As Integer = 0

                                                                                            index10 = 0
                                                                                            For w = 0 To liste.Count - 1
                                                                                                '10.
                                                                                                If InStr(liste(w), rod10 & "/") > 0 And liste(w).Length = liste(w).Replace("/", "").Length + 10 Then
                                                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Item(index8).Nodes.Item(index9).Nodes.Add(ReplaceFileChars(liste(w).Replace(rod10 & "/", "")))
                                                                                                    treenode.Nodes.Item(index).Nodes.Item(index2).Nodes.Item(index3).Nodes.Item(index4).Nodes.Item(index5).Nodes.Item(index6).Nodes.Item(index7).Nodes.Item(index8).Nodes.Item(index9).Nodes.Item(index10).Tag = Find_folderID(liste(w), folder)

                                                                                                    index10 = index10 + 1
                                                                                                End If
                                                                                            Next
                                                                                            index9 = index9 + 1
                                                                                        End If
                                                                                    Next
                                                                                    index8 = index8 + 1
                                                                                End If
                                                                            Next
                                                                            index7 = index7 + 1
                                                                        End If
                                                                    Next
                                                                    index6 = index6 + 1
                                                                End If
                                                            Next
                                                            index5 = index5 + 1
                                                        End If
                                                    Next
                                                    index4 = index4 + 1
                                                End If
                                            Next
                                            index3 = index3 + 1
                                        End If
                                    Next

                                    index2 = index2 + 1
                                End If
                            Next
                            ' The counter advances only after all descendants of this child have
                            ' been added, so it points at the same node throughout the deeper
                            ' loops.
                            index = index + 1
                        End If
                    Next
                End If
            Next

            ' Returns the prefixed "|"-joined list built before sorting, not the sorted array. Any
            ' exception above makes the function return Nothing through the empty Catch.
            Return strFolder
        Catch ex As System.Exception
        End Try

    End Function
    ''' <summary>
    ''' Linear search of the path/id table. The table has 2 columns, so box.Length / 2 − 1 is the
    ''' last row index: 402 / 2 − 1 = 200 for the minimum table. Returns the id text of the first
    ''' row whose path equals Sti exactly, or "" when none does. Empty rows hold Nothing, which
    ''' never matches a non-empty path.
    ''' </summary>
    Private Function Find_folderID(ByVal Sti As String, ByVal box(,) As Object)
        Dim resultat As String = ""
        Dim k1 As Double = box.Length / 2 - 1
        For i = 0 To k1
            If box(i, 0) = Sti Then
                Return box(i, 1)
            End If
        Next

        Return resultat
    End Function
    ''' <summary>
    ''' Builds a folder's full path recursively from folderTable. Each call puts "/" and the display
    ''' name in front, then prepends the parent's path while the parent id is a key in the table.
    ''' For Projects under Inbox, whose own parent is not in the table, the result is
    ''' "/Inbox/Projects".
    ''' </summary>
    Private Function GetFolderPath(folder As Folder) As String
        Dim folderPath As String = ""

        ' Add the current folder's name to the path
        folderPath = folderPath & "/" & folder.DisplayName

        ' Check if the folder has a parent folder
        Dim parentFolderId As String = folder.ParentId.Id

        ' Hashtable returns Nothing for a missing key, which ends the recursion at the first
        ' ancestor not found by the folder search.
        If folderTable(parentFolderId) IsNot Nothing Then
            ' Recursive call to get the parent folder path
            Dim parentFolderPath As String = GetFolderPath(DirectCast(folderTable(parentFolderId), Folder))

            ' Combine the parent folder path with the current folder's path
            folderPath = parentFolderPath & folderPath
        End If

        Return folderPath
    End Function
    ''' <summary>
    ''' Moves one message, given by its item id text, to Deleted Items. It does this only while the
    ''' Nyheder unread-mail control is enabled and does nothing otherwise. Server errors reach the
    ''' caller.
    ''' </summary>
    Public Sub Move_email_to_deleteFolder_EWS(ByVal old_Loc As String)

        ' Delete mailbox message
        If Nyheder.UlastEmail.Enabled Then

            Dim listId As New List(Of Independentsoft.Exchange.ItemId)()

            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            ' The message is read first to obtain an ItemId object; DeleteItem takes a list, here
            ' with one entry.
            Dim Mail1 As Independentsoft.Exchange.Message = email_reg.GetItem(old_Loc)

            listId.Add(Mail1.ItemId)
            ' MoveToDeletedItems leaves the message in the Deleted Items folder instead of
            ' removing it outright.
            email_reg.DeleteItem(listId, DeleteType.MoveToDeletedItems)
        End If

    End Sub
    ''' <summary>
    ''' Moves a message into the folder whose id text is new_loc. The folder is read first to get
    ''' its FolderId object, and errors are not caught here.
    ''' </summary>
    Public Sub Move_email_EWS(ByVal old_Loc As Independentsoft.Exchange.ItemId, ByVal new_loc As String)

        Dim listId As New List(Of Independentsoft.Exchange.ItemId)()

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)

            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        listId.Add(old_Loc)

        Dim newfolder As Independentsoft.Exchange.Folder = email_reg.GetFolder(new_loc)
        email_reg.MoveItem(old_Loc, newfolder.FolderId)

    End Sub

    ''' <summary>
    ''' Starts background caching of the listed e-mails. It stores the grid reference for OEM and
    ''' starts OEM on a new thread. It then makes sure the attach folder exists and points the
    ''' Nyheder file watcher at it, so marker files written by Opret_email_mappe raise events.
    ''' </summary>
    Public Sub GetEmailInBackgground()

        EmailDGVKopi = Nyheder.EmailDGV
        Dim fg As New Threading.Thread(AddressOf OEM)
        ' A newly created thread is never alive, so this check always passes.
        If fg.IsAlive = False Then
            fg.Name = "OEM"
            fg.Start()
        End If
        Try
            ' Folder or watcher errors are ignored; the OEM thread is already running by then.
            Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")
            Nyheder.FileSystemWatcher1.Path = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach"
            Nyheder.FileSystemWatcher1.EnableRaisingEvents = True
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Background thread body. For every grid row typed "Email" it creates the message's cache
    ''' folder and starts one Opret_email_mappe thread. The thread Name carries that thread's input,
    ''' because a thread start takes no arguments here: item id, Chr(255), row index, Chr(255),
    ''' folder id.
    ''' </summary>
    Public Sub OEM()
        ' Any error, such as EmailDGVKopi never having been assigned, ends the whole loop
        ' silently.
        Try
            Dim i As Integer = 0

            For i = 0 To EmailDGVKopi.Rows.Count - 1
                If EmailDGVKopi.Rows(i).Cells("Type").Value.ToString = "Email" Then
                    Dim fg As New Threading.Thread(AddressOf Opret_email_mappe)
                    Dim strtemp As String
                    ' The row index is part of the key, so viewmessage_EWS and Mark_as_unread_EWS
                    ' must pass the same row index to find this cache.
                    strtemp = EmailDGVKopi.Rows(i).Cells("FullEmail_adress").Value.ToString & Chr(255) & i & Chr(255) & EmailDGVKopi.Rows(i).Cells("Folder_adress").Value.ToString

                    ' Folder name rule shared with Get_folder_name: strip : * / \ ? < >, reverse,
                    ' keep the first 10 characters and prefix the row index. Id "ABCDEFGHIJKL" in
                    ' row 3 gives "3LKJIHGFEDC".
                    Dim strstring1 As String = StrReverse(EmailDGVKopi.Rows(i).Cells("FullEmail_adress").Value.ToString.Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", ""))
                    If strstring1.Length > 10 Then strstring1 = strstring1.Substring(0, 10)
                    Dim strstring2 As String = i & strstring1
                    Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & strstring2 & "\")

                    ' Each e-mail row gets its own thread, so many messages download at the same
                    ' time.
                    If fg.IsAlive = False Then
                        fg.Name = strtemp
                        fg.Start()
                    End If

                End If
            Next


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Thread body that caches one message. It downloads the file attachments into the message
    ''' folder, rewrites inline image links to the Upload folder, and writes doc.txt with the body
    ''' and doc.txt1 with header fields. It leaves an attach marker file when an attachment is not
    ''' shown inline. The thread Name set by OEM supplies the inputs.
    ''' </summary>
    Public Sub Opret_email_mappe()

        ' Parts of the Name: 0 item id, 1 row index, 2 folder id.
        Dim astr() As String = Threading.Thread.CurrentThread.Name.Split(Chr(255))

        Dim strstring1 As String = astr(0).ToString.Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", "")
        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        ' Recomputes the folder name with the same rule OEM used, so both point at the same
        ' directory.
        strstring1 = StrReverse(astr(0).Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", ""))
        If strstring1.Length > 10 Then strstring1 = strstring1.Substring(0, 10)
        Dim strstring2 As String = astr(1) & strstring1
        ' CreateDirectory has no effect when the folder already exists, so repeating OEM's call
        ' changes nothing in that case.
        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & strstring2 & "\")

        ' Get ItemId of an existing item
        Dim mail1 As Message
        Dim DisplayTo As String = ""
        Dim strvedh As String = ""
        Dim Email As Object


        Try
            ' The message is fetched by id for its attachments, body and created time.
            mail1 = email_reg.GetItem(astr(0))

            Dim sendfolder As Folder = email_reg.GetFolder(astr(2))

            ' Search items in the folder
            Dim inboxFilter As New Independentsoft.Exchange.IsGreaterThanOrEqualTo(ItemPropertyPath.CreatedTime, mail1.CreatedTime)

            Dim response2 As Independentsoft.Exchange.FindItemResponse = email_reg.FindItem(sendfolder.FolderId, inboxFilter)
            Dim f2 As String = response2.Items.Count

            For j As Integer = 0 To response2.Items.Count - 1
                If response2.Items(j).ItemId.ToString = mail1.ItemId.ToString Then Email = CType(response2.Items(j), Message) : Exit For
            Next

            Dim attachments As IList(Of AttachmentInfo) = mail1.Attachments

            For i = 0 To attachments.Count - 1
                If i < 0 Then
                    strvedh = strvedh & attachments(i).Name & "|cid:" & attachments(i).ContentId & "|"
                    Dim tw As New StreamWriter(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & strstring2 & "\" & Path.GetFileName(attachments(i).Name), True)
                    MsgBox("Hentede vedh: emails\" & strstring2 & "\" & attachments(i).Name & " Bufferlenght:")
                    tw.Write(attachments(i).Id)
                    tw.Close()
                Else

                    ' Each attachment is fetched with its content in its own Try, so a failure
                    ' skips only that attachment.
                    Try
                        ' Save file attachments
                        Dim attachment As Attachment = email_reg.GetAttachment(attachments(i).Id)
                        If TypeOf attachment Is FileAttachment Then

                            Dim fileAttachment As FileAttachment = CType(attachment, FileAttachment)
                            Dim fileContent As Byte() = fileAttachment.Content
                            Dim fileName As String = Path.GetFileName(fileAttachment.Name)
                            ' If the message folder is gone, the whole thread ends without writing
                            ' doc files. Look_for_unread_message_EWS empties the emails folder
                            ' when it starts a new listing.
                            If Not Directory.Exists(NORNETIX.DatoHelper.DrevC("n") & "/Nornetix/HOStemp/TempFiler/emails/" & strstring2 & "/") Then Exit Sub
                            ' FileMode.Create overwrites an earlier file of the same name. A
                            ' Nothing content leaves an empty file.
                            Using output As New FileStream(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & strstring2 & "\" & fileName, FileMode.Create)
                                If Not fileContent Is Nothing Then
                                    output.Write(fileContent, 0, fileContent.Length)
                                End If
                            End Using

                            ' Records the name and content id as a pair, e.g.
                            ' "logo.png|cid:img1|", for the inline-image check below.
                            strvedh = strvedh & fileName & "|cid:" & fileAttachment.ContentId & "|"

                        ElseIf TypeOf attachment Is ItemAttachment Then

                            Dim itemAttachment As ItemAttachment = CType(attachment, ItemAttachment)
                            Dim name As String = itemAttachment.Name
                            Dim item As Item = itemAttachment.Item
                        End If

                    Catch ex As System.Exception

                    End Try

                End If
            Next i

            ' The attach folder must exist before marker files are written into it.
            Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")

            Dim html1 As String = ""
            ' HTML bodies stay HTML and text bodies stay plain text; html1 stays "" for any other
            ' body type.
            If mail1.Body.Type = BodyType.Html Then html1 = mail1.BodyHtmlText
            If mail1.Body.Type = BodyType.Text Then html1 = mail1.BodyPlainText
            ' The pair string ends with "|", so one attachment "a.pdf|cid:x|" splits into 3
            ' entries, and the Step 2 loop runs once with i2 = 0.
            Dim split() As String = strvedh.Split("|")

            If split.Count >= 2 Then
                Dim i2 As Integer = 0

                For i2 = 0 To split.Count - 2 Step 2
                    If InStr(html1, "src=" & Chr(34) & "cid:" & split(i2) & Chr(34) & "") > 0 Or InStr(html1, "src=" & Chr(34) & split(i2 + 1) & Chr(34) & "") > 0 Then
                        html1 = html1.Replace("src=" & Chr(34) & split(i2 + 1) & Chr(34) & "", "src=" & Chr(34) & NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & split(i2) & Chr(34) & "")
                        html1 = html1.Replace("src=" & Chr(34) & "cid:" & split(i2) & Chr(34) & "", "src=" & Chr(34) & NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & split(i2) & Chr(34) & "")
                        split(i2) = ""
                        split(i2 + 1) = ""
                    Else
                        Try
                            ' An attachment not referenced inline creates an empty <row
                            ' index>.AttachFile marker in the attach folder, once per message. The
                            ' file watcher set up in GetEmailInBackgground sees it appear.
                            If Not System.IO.File.Exists(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\" & astr(1) & ".AttachFile") Then
                                Using oStream As FileStream = System.IO.File.Create(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\" & astr(1) & ".AttachFile")
                                End Using
                            End If
                        Catch ex As System.Exception
                        End Try
                    End If
                Next
            End If


            ' Both doc files are written only when html1 is not empty. A message with no body gets
            ' no cache files, and viewmessage_EWS then falls back to the server.
            Dim doc As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & strstring2 & "\doc.txt"
            Try
                If Not html1 = Nothing Then
                    If Not System.IO.File.Exists(doc) Then
                        Using oStream As FileStream = System.IO.File.Create(doc)
                        End Using
                    End If
                    If Not System.IO.File.Exists(doc & "1") Then
                        Using oStream As FileStream = System.IO.File.Create(doc & "1")
                        End Using
                    End If

                    If System.IO.File.Exists(doc) = True Then
                        Dim Tw As New StreamWriter(doc)
                        ' Every "<A" or "<a" gets target='_newwindow', so links open outside the
                        ' preview browser.
                        Tw.Write(html1.Replace("<A", "<A target='_newwindow' ").Replace("<a", "<a target='_newwindow' "))
                        Tw.Close()
                    End If


                    If System.IO.File.Exists(doc & "1") = True Then
                        Dim Tw As New StreamWriter(doc & "1")
                        Dim AfsenderEmail As String = ""
                        Dim NAVN As String = ""
                        ' Missing sender parts stay empty strings in the record below.
                        If Not Email.From Is Nothing Then
                            If Not Email.From.EmailAddress Is Nothing Then
                                AfsenderEmail = Email.From.EmailAddress
                            End If
                        End If

                        If Not Email.From Is Nothing Then
                            If Not Email.From.Name Is Nothing Then
                                NAVN = Email.From.Name
                            End If
                        End If

                        If Not Email.DisplayTo Is Nothing Then
                            If Not Email.DisplayTo.ToString = "" Then
                                DisplayTo = Email.DisplayTo

                            End If
                        End If


                        ' Six fields separated by Chr(255): subject, "Afsender: name (address) ",
                        ' To;Cc, received time, item id, read flag. viewmessage_EWS reads them by
                        ' position and the mark-read functions replace the last one, so the order
                        ' must not change.
                        Dim tekst As String = mail1.Subject & Chr(255) & "Afsender: " & NAVN & " (" & AfsenderEmail & ") " & Chr(255) & Email.DisplayTo & ";" & Email.DisplayCc & Chr(255) & Email.ReceivedTime & Chr(255) & astr(0) & Chr(255) & Email.IsRead
                        Tw.Write(tekst)
                        Tw.Close()
                    End If

                End If

            Catch ex As System.Exception

            End Try

        Catch ex As System.Exception

        End Try

    End Sub
    ''' <summary>
    ''' Shows one e-mail in the Nyheder preview. It first tries the cache written by
    ''' Opret_email_mappe, in the folder given by Get_folder_name(header, Id1), so Id1 must be the
    ''' row index OEM used; on a hit it renders from disk and returns. Otherwise it reads the
    ''' message from the server, downloads attachments through Get_att, rewrites inline image links
    ''' and renders the result. The header labels and the read checkbox come from the server copy.
    ''' </summary>
    Public Sub viewmessage_EWS(ByVal header As Independentsoft.Exchange.ItemId, Id1 As String, Folder As Independentsoft.Exchange.FolderId)

        Try
            ' The Upload folder is emptied first because both paths copy the message's files
            ' there, and the rewritten image links point into it.
            DeleteFilesInDir(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
        Catch ex As System.Exception

        End Try

        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Send\")

        Dim inbox As String = ""
        Dim strstring1 As String = header.ToString.Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", "")

        Dim subfolder As String = Get_folder_name(header.ToString, Id1)

        Try
            Nyheder.ListViewFiler.Items.Clear()
        Catch ex As System.Exception

        End Try


        ' Resets the preview: attachment list and label to the left edge, read checkbox cleared,
        ' calendar panel hidden, reply panel shown.
        Nyheder.EmailListView.Left = 0
        Nyheder.VedhaftLabel.Left = 0
        Nyheder.Last.Checked = False

        Nyheder.KalenderPanel.Visible = False

        Nyheder.Panelsvar.Visible = True

        Try 'doc.txt

            Dim doc As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\doc.txt"

            ' Cache hit: doc.txt exists for this row index and id.
            If System.IO.File.Exists(doc) = True Then
                Dim Tw As New StreamReader(doc)
                inbox = Tw.ReadToEnd
                Tw.Close()

                If System.IO.File.Exists(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\doc.txt") Then
                    Dim _FileInfo As IO.DirectoryInfo
                    Dim _FileInfoMeta As IO.FileInfo()
                    _FileInfo = New IO.DirectoryInfo(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder)
                    ' GetFiles lists only the files directly in the message folder.
                    _FileInfoMeta = _FileInfo.GetFiles("*.*")

                    Nyheder.EmailListView.Items.Clear()

                    ' The attachment list stays hidden unless at least one non-inline file is
                    ' found below.
                    Nyheder.EmailListView.Visible = False
                    Nyheder.VedhaftLabel.Visible = False

                    Try
                        DeleteFilesInDir(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
                    Catch ex As System.Exception

                    End Try

                    ' This File.Copy does not overwrite. A file still in Upload makes it throw,
                    ' and the Catch below then falls through to the server path.
                    For Each foundFile As IO.FileInfo In _FileInfoMeta

                        Dim hentefil As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\" & foundFile.Name
                        Dim gemfil As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & foundFile.Name

                        If System.IO.File.Exists(hentefil) = True Then
                            System.IO.File.Copy(hentefil, gemfil)
                            ' Files whose Upload path doesn't appear in the body are listed as
                            ' attachments with an icon chosen by extension; inline images and the
                            ' doc files stay out of the list.
                            If Not foundFile.Name = "doc.txt" And Not foundFile.Name = "doc.txt1" And InStr(inbox, gemfil) = 0 Then
                                ' The extension is the text after the last "."; a name without "."
                                ' yields the whole path text.
                                Dim ext As String = gemfil.Substring(gemfil.LastIndexOf(".") + 1, gemfil.Length - gemfil.LastIndexOf(".") - 1)
                                imageListSmall.Images.Add(NORNETIX.IconHandler.IconFromExtension(ext, NORNETIX.IconSize.Small).ToBitmap)
                                Nyheder.EmailListView.Items.Add(foundFile.Name, imageListSmall.Images.Count - 1)
                                Nyheder.EmailListView.Items(Nyheder.EmailListView.Items.Count - 1).Tag = "Downloaded"
                                Nyheder.EmailListView.Visible = True
                                Nyheder.VedhaftLabel.Visible = True
                            End If
                        End If

                    Next

                    Dim Info As String = inbox

                    ' With the search panel open, the text goes through Make_sogeord_red before
                    ' display.
                    If Nyheder.GroupPanelsog.Visible = True Then
                        Info = Webbrowserview.Make_sogeord_red(Info, Info)
                    End If

                    ' The preview shows the cached HTML, which already carries image paths
                    ' rewritten into Upload.
                    Nyheder.WebBrowser1.DocumentText = Info

                    Dim doc1 As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\doc.txt1"

                    Dim Tw1 As New StreamReader(doc1)
                    ' Header fields by position from doc.txt1: 0 subject, 1 sender, 2 To;Cc, 3
                    ' received time, 4 item id, 5 read flag. A flag of "False" shows the read
                    ' checkbox unchecked.
                    Dim split() As String = Tw1.ReadToEnd.Split(Chr(255))
                    Tw1.Close()
                    Nyheder.EmneLabel.Text = split(0)
                    Nyheder.FraLabel.Text = split(1) & " modtaget: " & split(3)
                    Nyheder.TilLabel.Text = "Til: " & split(2)
                    Nyheder.Email_Address.Text = split(4)
                    If CBool(split(5)) = False Then
                        Nyheder.Last.Checked = False
                        Nyheder.Last.Visible = True
                    Else
                        Nyheder.Last.Visible = False
                    End If

                    ' A cache hit never contacts the server.
                    Exit Sub

                End If
            End If
        Catch ex As System.Exception

        End Try


        ' Server path, reached on a cache miss or when any step of the cache path threw.
        Nyheder.Cursor = Cursors.AppStarting
        Nyheder.EmailTop.Visible = True

        Nyheder.Panelsvar.Visible = True

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        ' Makes sure the cache folder exists before Get_att writes into it.
        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\")

        ' GetItem by id supplies the body. The FindItem search below locates the same message
        ' again for the listing fields.
        Dim Email As Message = email_reg.GetItem(header)

        Dim inboxFilter As New Independentsoft.Exchange.IsGreaterThanOrEqualTo(ItemPropertyPath.CreatedTime, Email.CreatedTime)

        Dim response As Independentsoft.Exchange.FindItemResponse = email_reg.FindItem(Folder, inboxFilter)
        Dim k As String = response.Items.Count

        Dim Email_biry As Object
        For j As Integer = 0 To response.Items.Count - 1
            ' Email_biry stays Nothing if the search misses. The first late-bound read below then
            ' throws into the Catch, which shows a message box and an error page.
            If response.Items(j).ItemId.ToString = header.ToString Then Email_biry = CType(response.Items(j), Message) : Exit For
        Next
        Try

            Nyheder.Foretruknebox.Visible = False

            If Email_biry.IsRead = True Then
                Nyheder.Last.Visible = False
                Nyheder.Last.Checked = False
            Else
                Nyheder.Last.Visible = True
            End If

            Nyheder.EmneLabel.Text = Email_biry.Subject
            Dim Firmanavn As String = ""
            Dim from_adresse1 As String = ""

            If Not Email_biry.From Is Nothing Then
                If Not Email_biry.From.Name Is Nothing Then
                    Firmanavn = Email_biry.From.Name
                End If
            End If

            If Not Email_biry.From Is Nothing Then
                If Not Email_biry.From.EmailAddress Is Nothing Then
                    from_adresse1 = Email_biry.From.EmailAddress
                End If
            End If


            ' Sender line: name, address in brackets and received time; missing sender parts stay
            ' empty.
            Nyheder.FraLabel.Text = "Afsender: " & Firmanavn & " (" & from_adresse1 & ")" & "  modtaget: " & Email_biry.ReceivedTime
            Nyheder.TilLabel.Text = "Til: " & Email_biry.DisplayTo
            Nyheder.CcLabel.Text = "Cc: " & Email_biry.DisplayCc
            Nyheder.Email_Address.Text = header.ToString

            If Email_biry.IsRead = False Then

                Nyheder.Last.Checked = False
                Nyheder.Last.Visible = True
            Else
                Nyheder.Last.Visible = False
            End If

            Nyheder.Refresh()
            Nyheder.Email_Address.Refresh()
            Nyheder.TilLabel.Refresh()
            Nyheder.TilLabel.Refresh()

            Dim mangleatt As String = ""

            Dim split1() As String = mangleatt.Split("|")
            ' Get_att downloads the file attachments into the cache folder and returns name|cid
            ' pairs; this replaces the empty split above.
            split1 = Get_att(header.ToString, Id1).split("|")
            Dim i2 As Integer = 0

            ' The attachment list starts hidden and empty; it is shown when a non-inline
            ' attachment is added.
            Nyheder.EmailListView.Items.Clear()
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False

            ' The shared image list is cleared, so icon indexes start at 0 for this message.
            imageListSmall.Images.Clear()
            Nyheder.EmailListView.SmallImageList = imageListSmall


            Dim sstring As String = ""
            sstring = Email.Body.Text

            Try
                ' Keeps the text from "<head>" onwards, then removes every "}". Without "<head>",
                ' IndexOf gives -1, Substring throws, and the full body is kept.
                Dim index = sstring.IndexOf("<head>")
                sstring = sstring.Substring(index, sstring.Length - index)
                sstring = sstring.Replace("}", "")
            Catch ex As Exception

            End Try


            If split1.Count >= 2 Then

                ' Steps over name|cid pairs. The loop also reaches the trailing empty entry after
                ' the final "|", which the empty-name check skips.
                For i2 = 0 To split1.Count - 1 Step 2

                    If Not split1(i2) = "" Then

                        ' split1(i2 + 1) already holds "cid:…", so this matches src="cid:…".
                        ' Matches are rewritten to Upload and blanked out; other entries become
                        ' attachment rows with an extension icon.
                        If InStr(sstring, "src=" & Chr(34) & split1(i2 + 1) & Chr(34) & "") > 0 Then

                            sstring = sstring.Replace("src=" & Chr(34) & split1(i2 + 1) & Chr(34) & "", "src=" & Chr(34) & NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & split1(i2) & Chr(34) & "")
                            split1(i2) = ""
                            split1(i2 + 1) = ""

                        Else
                            Dim ext As String = split1(i2).Substring(split1(i2).LastIndexOf(".") + 1, split1(i2).Length - split1(i2).LastIndexOf(".") - 1)
                            imageListSmall.Images.Add(NORNETIX.IconHandler.IconFromExtension(ext, NORNETIX.IconSize.Small).ToBitmap)
                            Nyheder.EmailListView.Items.Add(split1(i2), imageListSmall.Images.Count - 1)
                            Nyheder.EmailListView.Visible = True
                            Nyheder.VedhaftLabel.Visible = True

                        End If

                    End If

                Next

            End If

            Dim _FileInfo As IO.DirectoryInfo
            Dim _FileInfoMeta As IO.FileInfo()

            _FileInfo = New IO.DirectoryInfo(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder)
            ' Files in the cache folder, now including those Get_att just wrote, are copied to
            ' Upload so the rewritten links resolve.
            _FileInfoMeta = _FileInfo.GetFiles("*.*")

            Try
                Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
            Catch ex As System.Exception
            End Try

            For Each foundFile As IO.FileInfo In _FileInfoMeta

                Dim hentefil As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\" & foundFile.Name
                Dim gemfil As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & foundFile.Name

                ' Copies with overwrite, so files left over from the cache path don't make it
                ' throw.
                If System.IO.File.Exists(hentefil) = True Then System.IO.File.Copy(hentefil, gemfil, True)


            Next

            If sstring = Nothing Then sstring = ""

            ' Same link rewrite that Opret_email_mappe applies to cached bodies.
            Dim Info As String = sstring.Replace("<A", "<A target='_newwindow' ").Replace("<a", "<a target='_newwindow' ")

            If Nyheder.GroupPanelsog.Visible = True Then
                Info = Webbrowserview.Make_sogeord_red(Info, Info)
            End If

            Nyheder.WebBrowser1.DocumentText = Info

        Catch ex As System.Exception

            ' Errors show both a message box and the text in the preview.
            MsgBox(ex.Message)
            Nyheder.WebBrowser1.DocumentText = "Fejl ved indlæsning: " & ex.Message
        End Try

        ' Reset even after an error, since the Catch above doesn't leave the method.
        Nyheder.webbrowserbusy = 0
        Nyheder.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Cache folder name for a message: strips : * / \ ? &lt; &gt; from the id text, reverses it,
    ''' keeps at most 10 characters and prefixes Id1. OEM and Opret_email_mappe use the same rule.
    ''' Id "ABC/DEF" with Id1 "0" gives "0FEDCBA".
    ''' </summary>
    Public Function Get_folder_name(ID As String, Id1 As String)

        Dim Strstring1 As String = StrReverse(ID.ToString.Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", ""))
        If Strstring1.Length > 10 Then Strstring1 = Strstring1.Substring(0, 10)
        Return Id1 & Strstring1

    End Function

    ''' <summary>
    ''' Downloads every file attachment of the message with id eml into its cache folder and returns
    ''' "name|cid:content id|" pairs for them. The folder must already exist; viewmessage_EWS
    ''' creates it before the call. A failure in setup or in the fetch shows a message box and
    ''' returns the pairs gathered so far.
    ''' </summary>
    Public Function Get_att(eml As String, Id1 As String)
        Dim ss As String = ""

        Try
            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim subfolder As String = Get_folder_name(eml, Id1)

            Dim Email_1 As Message = email_reg.GetItem(eml)

            ' Save file attachments

            Dim attachments As IList(Of AttachmentInfo) = Email_1.Attachments

            For i = 0 To attachments.Count - 1
                ' Each attachment has its own Try, so one failure drops only that file from the
                ' result.
                Try
                    If i < 0 Then
                        ss = ss & attachments(i).Name & "|cid:" & attachments(i).ContentId & "|"
                    Else
                        Dim attachment As Attachment = email_reg.GetAttachment(attachments(i).Id)
                        If TypeOf attachment Is FileAttachment Then
                            Dim fileAttachment As FileAttachment = CType(attachment, FileAttachment)
                            Dim fileContent As Byte() = fileAttachment.Content
                            Dim fileName As String = Path.GetFileName(fileAttachment.Name)
                            Using output As New FileStream(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & subfolder & "\" & fileName, FileMode.Create)
                                ' A Nothing content throws here, and that attachment is left out
                                ' of the returned pairs.
                                output.Write(fileContent, 0, fileContent.Length)
                            End Using
                            ss = ss & fileName & "|cid:" & fileAttachment.ContentId & "|"
                            Continue For
                        ElseIf TypeOf attachment Is ItemAttachment Then
                            Dim itemAttachment As ItemAttachment = CType(attachment, ItemAttachment)
                            Dim name As String = itemAttachment.Name
                            Dim item As Item = itemAttachment.Item
                        End If
                    End If
                Catch ex As Exception

                End Try

            Next i

        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

        Return ss

    End Function
    ''' <summary>
    ''' Lists mail into the Nyheder1 table and the Nyheder grid: unread Inbox messages when sti is
    ''' "Ulæst", otherwise every item of the folder whose id is sti. It empties the e-mail cache
    ''' first. Unless Front is True, it then starts background caching through
    ''' GetEmailInBackgground, which rebuilds the cache for the new rows. The grid is rebound only
    ''' while the e-mail tree is visible.
    ''' </summary>
    Public Sub Look_for_unread_message_EWS(Optional ByVal IsReadAndNotRead As Boolean = False, Optional ByVal sti As String = "Ulæst", Optional ByVal start As Integer = 0, Optional ByVal slut As Integer = 20, Optional ByVal Front As Boolean = False)

        ' Does nothing without a configured EWS server, for logins starting with "admin", or for
        ' the "Testdb999" key.
        If ParameterGrouddata.EWS_server = "" Then Exit Sub
        If Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then Exit Sub
        If Lokalnogle = "Testdb999" Then Exit Sub


        Try
            ' Old cache folders are removed so row-indexed folder names from an earlier listing
            ' are not taken for the new rows; the base folder itself remains.
            DeleteFilesInDir(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
        Catch ex As System.Exception

        End Try

        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
        Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")

        Nyheder.Nav_email.Visible = False
        ' The watcher is paused while listing; GetEmailInBackgground turns it back on.
        Nyheder.FileSystemWatcher1.EnableRaisingEvents = False
        Nyheder.Cursor = Cursors.WaitCursor

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If


        Dim response As Independentsoft.Exchange.FindItemResponse
        Dim folder As Folder

        Try
            If sti = "Ulæst" Then
                Dim emailFilter As New Independentsoft.Exchange.IsEqualTo(MessagePropertyPath.IsRead, False)
                ' Only unread messages are requested, with all message properties. The Inbox is
                ' also read for its id, which is stored on each row.
                response = email_reg.FindItem(StandardFolder.Inbox, MessagePropertyPath.AllPropertyPaths, emailFilter)
                folder = email_reg.GetFolder(StandardFolder.Inbox)

            Else

                folder = email_reg.GetFolder(sti)
                ' For any other sti the folder is read by id, and all its items come back, read or
                ' not.
                response = email_reg.FindItem(folder.FolderId)
            End If
        Catch ex As System.Exception
            ' Server errors leave the grid as it was and only restore the cursor.
            Nyheder.Cursor = Cursors.Default
            Exit Sub
        End Try

        '' Create rows.


        If Nyheder.EmailTreeview.Visible = True Then
            ' Rows are cleared only when the tree is visible; otherwise the rows below are added
            ' after those already in the table.
            Nyheder.webbrowserbusy = 1
            ds_Nyheder.Tables("Nyheder1").Rows.Clear()
        End If

        Try
            ' Assigning Set1's name to itself throws when the column is missing, because
            ' Columns("Set1") is then Nothing. The Catch adds the column with a default of "".
            ds_Nyheder.Tables("Nyheder1").Columns("Set1").ColumnName = "Set1"
        Catch ex As System.Exception
            ds_Nyheder.Tables("Nyheder1").Columns.Add()
            ds_Nyheder.Tables("Nyheder1").Columns(ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
            ds_Nyheder.Tables("Nyheder1").Columns(ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Set1"

        End Try

        Dim sett As Boolean = True

        Dim lastitem = response.Items.Count - 1

        For i = 0 To lastitem

            sett = True

            Dim m As Message = TryCast(response.Items(i), Message)
            ' Items that don't cast to Message are skipped.
            If m Is Nothing Then Continue For
            Dim subject As String = m.Subject
            Dim itemId As String = m.ItemId.Id

            Dim attach As String
            attach = m.Attachments.Count.ToString
            ' The attachment column shows the attachment count, or "1" whenever HasAttachments is
            ' True.
            If m.HasAttachments = True Then attach = 1

            Dim itm = response.Items(i)
            Dim itt As String = itm.ToString

            Dim type As String = ""

            ' The checks run in order and the last matching one wins.
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Message Then type = "Email"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Appointment Then type = "Kalender"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.MeetingMessage Then type = "Kalender"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then type = "Kontakt"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Task Then type = "Opgave"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Note Then type = "Note"
            If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then type = "Kontakt"

            Dim [EVENT] As String = m.ItemId.ToString

            Try
                ' Set1 is "False" for unread items and "True" otherwise; Mark_as_unread_EWS writes
                ' the same "False" text.
                If m.IsRead = False Then sett = False
            Catch ex As System.Exception
            End Try

            ' Date and time text follow the current culture; datotodate converts the date text for
            ' the Dato column.
            Dim item1 = m.ReceivedTime
            Dim dato1 As String = item1.ToShortDateString
            Dim tid1 As String = item1.ToShortTimeString


            ds_Nyheder.Tables("Nyheder1").Rows.Add()
            Try
                ' Each field is written in its own Try with a numbered message box, so one bad
                ' field doesn't stop the row.
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Set1") = sett.ToString
            Catch ex As Exception
                MsgBox("Fejl 1 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Dato") = DatoHelper.datotodate(dato1)
            Catch ex As Exception
                MsgBox("Fejl 2 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Tid") = tid1
            Catch ex As Exception
                MsgBox("Fejl 3 email: " & ex.Message)
            End Try

            Try
                ' A message without a sender throws here and shows message 4; the rest of the row
                ' is still filled.
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = m.From.Name.ToString
            Catch ex As Exception
                MsgBox("Fejl 4 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Overskrift") = m.Subject.ToString
            Catch ex As Exception
            End Try

            Try
                ' The ItemId object itself is stored, so later calls get it back from the
                ' FullEmail_adress cell; OEM and the mark functions turn it into text with
                ' ToString.
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("FullEmail_adress") = m.ItemId
            Catch ex As Exception
                MsgBox("Fejl 6 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Folder_adress") = folder.FolderId
            Catch ex As Exception
                MsgBox("Fejl 7 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Type") = type.ToString
            Catch ex As Exception
                MsgBox("Fejl 8 email: " & ex.Message)
            End Try

            Try
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Vedhaftninger") = attach.ToString
            Catch ex As Exception
                MsgBox("Fejl 9 email: " & ex.Message)
            End Try

            Try
                ' Sortable stamp: datotodate's date text followed by the time without ":", so
                ' 10:35 adds "1035".
                ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("DatoTid") = NORNETIX.DatoHelper.datotodate(dato1) & tid1.Replace(":", "")
            Catch ex As Exception
                MsgBox("Fejl 10 email: " & ex.Message)
            End Try

            Dim replied_forward As String = ""

            ' Codes 102, 103 and 104 mark reply, reply all and forward. Set_properties_email_EWS
            ' writes the same codes into the Replied_Forwared cell.
            If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.ReplySender Then replied_forward = "102"
            If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.ReplyAll Then replied_forward = "103"
            If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.Forward Then replied_forward = "104"


            ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Replied_forwared") = replied_forward

        Next


        If Nyheder.EmailTreeview.Visible = True Then

            ' Binding regenerates the data columns. Each is hidden and renamed after its header so
            ' cells can be addressed by name, and one image column "bmp" is added for the drawn
            ' row picture.
            Nyheder.EmailDGV.DataSource = ds_Nyheder.Tables("Nyheder1")

            For i25 As Integer = 0 To Nyheder.EmailDGV.Columns.Count - 1
                Nyheder.EmailDGV.Columns(i25).Name = Nyheder.EmailDGV.Columns(i25).HeaderText
                Nyheder.EmailDGV.Columns(i25).Visible = False
            Next

            Dim imageColum As New DataGridViewImageColumn
            Nyheder.EmailDGV.Columns.Add(imageColum)
            ' The image column fills the grid width less 20 pixels.
            Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Width = Nyheder.EmailDGV.Width - 20
            Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
            Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Name = "bmp"
            Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).HeaderText = ""
            ' Make_bmp_nyheder(-1) draws the row pictures. webbrowserbusy was set to 1 while the
            ' table was rebuilt and goes back to 0 here.
            Nyheder.Make_bmp_nyheder(-1)
            Nyheder.EmailDGV.Refresh()
            Nyheder.webbrowserbusy = 0
            Try
                If Nyheder.EmailDGV.Rows.Count > 0 Then
                    Dim ss = Nyheder.EmailDGV.FirstDisplayedScrollingRowIndex
                    ' The first displayed row becomes current so its preview loads at once; an
                    ' empty grid skips this.
                    Nyheder.EmailDGV.CurrentCell = Nyheder.EmailDGV.Rows(ss).Cells("bmp")
                    Nyheder.webbrowserudfyld(0)
                End If

            Catch ex As Exception

            End Try
        End If

        ' Front = True lists without starting the background cache.
        If Front = False Then GetEmailInBackgground()

        Nyheder.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Lists the items of the mail folder whose id is sti, read and unread.
    ''' </summary>
    Public Sub viewfolder_EWS(sti As String, start As Integer, slut As Integer)
        Look_for_unread_message_EWS(True, sti, start, slut)
    End Sub
    ''' <summary>
    ''' Searches one folder for messages whose body or subject contains the Sogbox text, ignoring
    ''' case, and received between the two search date pickers inclusive. It lists them like
    ''' Look_for_unread_message_EWS. Runs only while the unread-mail control is enabled, then starts
    ''' OEM and re-enables the file watcher itself.
    ''' </summary>
    Public Sub search_for_message_EWS(mappe As String)

        If Nyheder.UlastEmail.Enabled = True Then

            Try
                DeleteFilesInDir(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
            Catch ex As System.Exception

            End Try

            Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
            Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")

            Try

                Nyheder.Nav_email.Visible = False
                Nyheder.FileSystemWatcher1.EnableRaisingEvents = False
                Nyheder.Cursor = Cursors.WaitCursor

                Dim email_reg As New Independentsoft.Exchange.Service
                If LoginMetodeAD = "WindowsAuthentication" Then
                    Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                    email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
                Else
                    Dim nc As System.Net.NetworkCredential
                    nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                    If EWS_server_version = "Office365" Then
                        nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                    End If

                    email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

                End If

                If EWS_server_version <> "Office365" Then
                    email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
                End If

                Dim response As Independentsoft.Exchange.FindItemResponse

                Dim itemShape As Independentsoft.Exchange.ItemShape = New Independentsoft.Exchange.ItemShape(ShapeType.AllProperties)

                Dim textFilter1 As Independentsoft.Exchange.IsEqualTo = New Independentsoft.Exchange.IsEqualTo(ItemPropertyPath.ItemClass, ItemClass.Message)
                ' Case-insensitive substring match on the body; the next filter does the same on
                ' the subject.
                Dim textFilter2 As Independentsoft.Exchange.Contains = New Independentsoft.Exchange.Contains(ItemPropertyPath.Body, Nyheder.Sogbox.Text, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)
                Dim textFilter3 As Independentsoft.Exchange.Contains = New Independentsoft.Exchange.Contains(ItemPropertyPath.Subject, Nyheder.Sogbox.Text, Independentsoft.Exchange.ContainmentMode.Substring, Independentsoft.Exchange.ContainmentComparison.IgnoreCase)

                Dim startDateInclusiveFilter As Independentsoft.Exchange.IsGreaterThanOrEqualTo = New Independentsoft.Exchange.IsGreaterThanOrEqualTo(MessagePropertyPath.ReceivedTime, Nyheder.Sogdatestart.Value)
                Dim endDateInclusiveFilter As Independentsoft.Exchange.IsLessThanOrEqualTo = New Independentsoft.Exchange.IsLessThanOrEqualTo(MessagePropertyPath.ReceivedTime, Nyheder.Sogdateslut.Value)

                Dim contactCompanyNameFilter1 As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(textFilter1, textFilter2)
                Dim contactCompanyNameFilter2 As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(startDateInclusiveFilter, endDateInclusiveFilter)
                Dim contactCompanyNameFilter As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(contactCompanyNameFilter1, contactCompanyNameFilter2)

                Dim contactCompanyNameFilter_4 As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(textFilter1, textFilter3)
                Dim contactCompanyNameFilter_5 As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(startDateInclusiveFilter, endDateInclusiveFilter)
                Dim contactCompanyNameFilter_6 As Independentsoft.Exchange.And = New Independentsoft.Exchange.And(contactCompanyNameFilter_4, contactCompanyNameFilter_5)
                ' Final filter: (message AND body match AND date range) OR (message AND subject
                ' match AND date range).
                Dim contactCompanyNameFilter_7 As Independentsoft.Exchange.Or = New Independentsoft.Exchange.Or(contactCompanyNameFilter, contactCompanyNameFilter_6)

                Dim folder As Folder = email_reg.GetFolder(mappe)
                response = email_reg.FindItem(folder.FolderId, MessagePropertyPath.AllPropertyPaths, contactCompanyNameFilter_7)

                If Nyheder.EmailTreeview.Visible = True Then
                    Nyheder.webbrowserbusy = 1
                    ds_Nyheder.Tables("Nyheder1").Rows.Clear()
                End If

                Try
                    ds_Nyheder.Tables("Nyheder1").Columns("Set1").ColumnName = "Set1"
                Catch ex As System.Exception
                    ds_Nyheder.Tables("Nyheder1").Columns.Add()
                    ds_Nyheder.Tables("Nyheder1").Columns(ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                    ds_Nyheder.Tables("Nyheder1").Columns(ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Set1"
                End Try

                Dim sett As Boolean = True

                For i = 0 To response.Items.Count - 1

                    sett = True

                    Dim m As Message = response.Items(i)
                    Dim subject As String = m.Subject
                    Dim itemId As String = m.ItemId.Id

                    Dim attach As String
                    attach = m.Attachments.Count.ToString
                    If m.HasAttachments = True Then attach = 1

                    Dim itm = response.Items(i)
                    Dim itt As String = itm.ToString

                    Dim type As String = ""

                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Message Then type = "Email"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Appointment Then type = "Kalender"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.MeetingMessage Then type = "Kalender"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then type = "Kontakt"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Task Then type = "Opgave"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Note Then type = "Note"
                    If TypeOf response.Items(i) Is Independentsoft.Exchange.Contact Then type = "Kontakt"

                    Dim [EVENT] As String = m.ItemId.ToString

                    Try
                        If m.IsRead = False Then sett = False
                    Catch ex As System.Exception
                    End Try

                    ' Here all fields of a row share one Try, so one failure leaves the rest of
                    ' that row empty.
                    Try

                        Dim item1 = m.ReceivedTime
                        Dim dato1 As String = item1.ToShortDateString
                        Dim tid1 As String = item1.ToShortTimeString

                        ds_Nyheder.Tables("Nyheder1").Rows.Add()
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Set1") = sett
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Dato") = DatoHelper.datotodate(dato1)
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Tid") = tid1
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = m.From.Name
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Overskrift") = m.Subject
                        ' Here the id is stored as text rather than as an ItemId object.
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("FullEmail_adress") = [EVENT]
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Folder_adress") = folder.FolderId
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Type") = type
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Vedhaftninger") = attach
                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("DatoTid") = NORNETIX.DatoHelper.datotodate(dato1) & tid1.Replace(":", "")

                        Dim replied_forward As String = ""
                        If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.ReplySender Then replied_forward = "102"
                        If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.ReplyAll Then replied_forward = "103"
                        If m.LastVerbExecuted = Independentsoft.Exchange.LastVerbExecuted.Forward Then replied_forward = "104"

                        ds_Nyheder.Tables("Nyheder1").Rows(ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Replied_forwared") = replied_forward

                    Catch ex As System.Exception

                    End Try

                Next

                If Nyheder.EmailTreeview.Visible = True Then

                    Nyheder.EmailDGV.DataSource = ds_Nyheder.Tables("Nyheder1")

                    For i25 As Integer = 0 To Nyheder.EmailDGV.Columns.Count - 1
                        Nyheder.EmailDGV.Columns(i25).Name = Nyheder.EmailDGV.Columns(i25).HeaderText
                        Nyheder.EmailDGV.Columns(i25).Visible = False
                    Next

                    Dim imageColum As New DataGridViewImageColumn
                    Nyheder.EmailDGV.Columns.Add(imageColum)
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Width = Nyheder.EmailDGV.Width - 20
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Name = "bmp"
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).HeaderText = ""
                    Nyheder.Make_bmp_nyheder(-1)
                    Nyheder.EmailDGV.Refresh()
                    Nyheder.webbrowserbusy = 0

                    Try
                        Dim ss = Nyheder.EmailDGV.FirstDisplayedScrollingRowIndex
                        Nyheder.EmailDGV.CurrentCell = Nyheder.EmailDGV.Rows(ss).Cells("bmp")
                        Nyheder.webbrowserudfyld(0)
                    Catch ex As Exception
                    End Try

                End If

                ' OEM reads EmailDGVKopi, which only GetEmailInBackgground sets, so this relies on
                ' an earlier listing having stored the grid.
                Dim fg As New Threading.Thread(AddressOf OEM)
                If fg.IsAlive = False Then
                    fg.Name = "OEM"
                    fg.Start()
                End If
                Try
                    Nyheder.FileSystemWatcher1.Path = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach"
                    Nyheder.FileSystemWatcher1.EnableRaisingEvents = True
                Catch ex As Exception

                End Try

            Catch ex As System.Exception
            End Try

            Nyheder.Cursor = Cursors.Default

        End If

    End Sub
    ''' <summary>
    ''' Writes FlagStatus "2" to the message in the grid's current row, taking the id from its
    ''' FullEmail_adress cell. With no current cell, or on a server error, the exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub Mark_as_Followup_EWS()
        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim flag As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(MessagePropertyPath.FlagStatus, "2")
        email_reg.UpdateItem(Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCell.RowIndex).Cells("FullEmail_adress").Value, flag)

    End Sub
    ''' <summary>
    ''' Same as Mark_as_Followup_EWS, but writes FlagStatus "1".
    ''' </summary>
    Public Sub Mark_as_UnFollowup_EWS()
        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim flag As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(MessagePropertyPath.FlagStatus, "1")
        email_reg.UpdateItem(Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCell.RowIndex).Cells("FullEmail_adress").Value, flag)

    End Sub
    ''' <summary>
    ''' Marks a message read on the server, then updates its cached doc.txt1 so the cached view
    ''' agrees: every field except the last is kept and the read flag becomes "True". Id1 must be
    ''' the row index used when caching. Any error shows one message box.
    ''' </summary>
    Public Sub Mark_as_read_EWS(message As Independentsoft.Exchange.ItemId, Id1 As String)

        Try
            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim flag As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(MessagePropertyPath.IsRead, True)
            email_reg.UpdateItem(message, flag)
            Dim doc As String = Get_folder_name(message.ToString, Id1) & "\doc.txt1"
            ' Keeps the text after the last "/". Get_folder_name already strips "/", so InStrRev
            ' gives 0 and the whole name is kept.
            doc = doc.Substring(InStrRev(doc, "/", -1), doc.Length - InStrRev(doc, "/", -1))
            If System.IO.File.Exists(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc) = True Then
                Dim Tw2 As New StreamReader(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc)
                Dim liste() As String = Tw2.ReadToEnd.Split(Chr(255))
                Tw2.Close()
                Dim Tw1 As New StreamWriter(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc)
                Dim strBuffer As String = ""
                Dim i As Integer = 0
                ' Stops one short of the last field, so six fields become the first five plus
                ' "True".
                For i = 0 To (liste.Count - 1) - 1
                    strBuffer = strBuffer & liste(i) & Chr(255)
                Next
                strBuffer = strBuffer & "True"
                Tw1.Write(strBuffer)
                Tw1.Close()
            End If

        Catch ex As Exception
            MsgBox("Fejl opstod til exchange server: " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Marks every selected e-mail or meeting row unread on the server, sets its Set1 cell to
    ''' "False", and rewrites the cached read flag to "False". It then redraws the rows and shows
    ''' the read checkbox. Errors are not caught here.
    ''' </summary>
    Public Sub Mark_as_unread_EWS()

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim i As Integer
        ' Stops at Count − 2, so the grid's last row is not processed.
        For i = 0 To Nyheder.EmailDGV.Rows.Count - 2
            ' And binds tighter than Or, so this reads (selected and Email) or (selected and
            ' Kalender).
            If Nyheder.EmailDGV.Rows(i).Cells("bmp").Selected = True And Nyheder.EmailDGV.Rows(i).Cells("Type").Value = "Email" Or Nyheder.EmailDGV.Rows(i).Cells("bmp").Selected = True And Nyheder.EmailDGV.Rows(i).Cells("Type").Value = "Kalender" Then
                Dim flag As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(MessagePropertyPath.IsRead, False)
                email_reg.UpdateItem(Nyheder.EmailDGV.Rows(i).Cells("FullEmail_adress").Value, flag)
                Nyheder.EmailDGV.Rows(i).Cells("Set1").Value = "False"

                ' The row index is used as Id1, matching the index OEM used for the cache folder.
                Dim doc As String = Get_folder_name(Nyheder.EmailDGV.Rows(i).Cells("FullEmail_adress").Value.ToString, i) & "\doc.txt1"
                doc = doc.Substring(InStrRev(doc, "/", -1), doc.Length - InStrRev(doc, "/", -1))
                If System.IO.File.Exists(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc) = True Then
                    Dim Tw2 As New StreamReader(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc)
                    Dim liste() As String = Tw2.ReadToEnd.Split(Chr(255))
                    Tw2.Close()
                    Dim Tw1 As New StreamWriter(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & doc)
                    Dim strBuffer As String = ""

                    Dim i2 As Integer = 0
                    For i2 = 0 To (liste.Count - 1) - 1
                        strBuffer = strBuffer & liste(i2) & Chr(255)
                    Next

                    strBuffer = strBuffer & "False"
                    Tw1.Write(strBuffer)
                    Tw1.Close()
                End If

            End If
        Next
        ' Rows are redrawn to show the unread state, and the read checkbox appears unchecked.
        Nyheder.Make_bmp_nyheder(-1)

        Nyheder.Last.Checked = False
        Nyheder.Last.Visible = True

    End Sub
    ''' <summary>
    ''' Reads the item as a contact and shows its display name as the subject, "Kontakt" as the
    ''' sender line, and an HTML list of every filled field as "Label: value" lines split by
    ''' &lt;br&gt;. Any failure shows the error in a message box.
    ''' </summary>
    Public Sub viewOpgave_EWS(header As Independentsoft.Exchange.ItemId)

        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = False

            Try
                Nyheder.ListViewFiler.Items.Clear()
            Catch ex As System.Exception
            End Try

            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim opgave As Independentsoft.Exchange.Contact = email_reg.GetContact(header)

            Nyheder.EmneLabel.Text = opgave.DisplayName
            Nyheder.FraLabel.Text = "Kontakt"
            Nyheder.TilLabel.Text = ""
            Nyheder.Email_Address.Text = header.ToString()

            Dim Info As String = ""
            ' Fields that are Nothing are left out; empty strings still produce a line.
            If Not opgave.DisplayName Is Nothing Then Info = Info & "Navn: " & opgave.DisplayName & "<br>"
            If Not opgave.AssistantName Is Nothing Then Info = Info & "AssistantName: " & opgave.AssistantName & "<br>"
            If Not opgave.AssistantPhone Is Nothing Then Info = Info & "AssistantPhone: " & opgave.AssistantPhone & "<br>"
            If Not opgave.BusinessAddress Is Nothing Then Info = Info & "BusinessAddress: " & opgave.BusinessAddress & "<br>"
            If Not opgave.BusinessAddressCity Is Nothing Then Info = Info & "BusinessAddressCity: " & opgave.BusinessAddressCity & "<br>"
            If Not opgave.BusinessAddressCountry Is Nothing Then Info = Info & "BusinessAddressCountry: " & opgave.BusinessAddressCountry & "<br>"
            If Not opgave.BusinessAddressPostalCode Is Nothing Then Info = Info & "BusinessAddressPostalCode: " & opgave.BusinessAddressPostalCode & "<br>"
            If Not opgave.BusinessPhone Is Nothing Then Info = Info & "BusinessPhone: " & opgave.BusinessPhone & "<br>"
            If Not opgave.CompanyName Is Nothing Then Info = Info & "CompanyName: " & opgave.CompanyName & "<br>"
            If Not opgave.CompanyPhone Is Nothing Then Info = Info & "CompanyPhone: " & opgave.CompanyPhone & "<br>"
            If Not opgave.Email1Address Is Nothing Then Info = Info & "Email1Address: " & opgave.Email1Address & "<br>"
            If Not opgave.GivenName Is Nothing Then Info = Info & "GivenName: " & opgave.GivenName & "<br>"
            If Not opgave.HomeAddress Is Nothing Then Info = Info & "HomeAddress: " & opgave.HomeAddress & "<br>"
            If Not opgave.HomeAddressCity Is Nothing Then Info = Info & "HomeAddressCity: " & opgave.HomeAddressCity & "<br>"
            If Not opgave.HomePhone Is Nothing Then Info = Info & "HomePhone: " & opgave.HomePhone & "<br>"
            If Not opgave.MiddleName Is Nothing Then Info = Info & "MiddleName: " & opgave.MiddleName & "<br>"
            If Not opgave.MobilePhone Is Nothing Then Info = Info & "MobilePhone: " & opgave.MobilePhone & "<br>"
            If Not opgave.Nickname Is Nothing Then Info = Info & "Nickname: " & opgave.Nickname & "<br>"
            If Not opgave.Profession Is Nothing Then Info = Info & "Profession: " & opgave.Profession & "<br>"
            If Not opgave.Surname Is Nothing Then Info = Info & "Surname: " & opgave.Surname & "<br>"

            Nyheder.WebBrowser1.DocumentText = Info
            Nyheder.Last.Visible = False

        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Same display as viewOpgave_EWS; the contact id is passed to GetContact as text.
    ''' </summary>
    Public Sub viewKontakt_EWS(header As Independentsoft.Exchange.ItemId)

        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = False

            Try
                Nyheder.ListViewFiler.Items.Clear()
            Catch ex As System.Exception
            End Try

            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If


            Dim opgave As Independentsoft.Exchange.Contact = email_reg.GetContact(header.ToString)

            Nyheder.EmneLabel.Text = opgave.DisplayName
            Nyheder.FraLabel.Text = "Kontakt"
            Nyheder.TilLabel.Text = ""
            Nyheder.Email_Address.Text = header.ToString()

            Dim Info As String = ""
            If Not opgave.DisplayName Is Nothing Then Info = Info & "Navn: " & opgave.DisplayName & "<br>"
            If Not opgave.AssistantName Is Nothing Then Info = Info & "AssistantName: " & opgave.AssistantName & "<br>"
            If Not opgave.AssistantPhone Is Nothing Then Info = Info & "AssistantPhone: " & opgave.AssistantPhone & "<br>"
            If Not opgave.BusinessAddress Is Nothing Then Info = Info & "BusinessAddress: " & opgave.BusinessAddress & "<br>"
            If Not opgave.BusinessAddressCity Is Nothing Then Info = Info & "BusinessAddressCity: " & opgave.BusinessAddressCity & "<br>"
            If Not opgave.BusinessAddressCountry Is Nothing Then Info = Info & "BusinessAddressCountry: " & opgave.BusinessAddressCountry & "<br>"
            If Not opgave.BusinessAddressPostalCode Is Nothing Then Info = Info & "BusinessAddressPostalCode: " & opgave.BusinessAddressPostalCode & "<br>"
            If Not opgave.BusinessPhone Is Nothing Then Info = Info & "BusinessPhone: " & opgave.BusinessPhone & "<br>"
            If Not opgave.CompanyName Is Nothing Then Info = Info & "CompanyName: " & opgave.CompanyName & "<br>"
            If Not opgave.CompanyPhone Is Nothing Then Info = Info & "CompanyPhone: " & opgave.CompanyPhone & "<br>"
            If Not opgave.Email1Address Is Nothing Then Info = Info & "Email1Address: " & opgave.Email1Address & "<br>"
            If Not opgave.GivenName Is Nothing Then Info = Info & "GivenName: " & opgave.GivenName & "<br>"
            If Not opgave.HomeAddress Is Nothing Then Info = Info & "HomeAddress: " & opgave.HomeAddress & "<br>"
            If Not opgave.HomeAddressCity Is Nothing Then Info = Info & "HomeAddressCity: " & opgave.HomeAddressCity & "<br>"
            If Not opgave.HomePhone Is Nothing Then Info = Info & "HomePhone: " & opgave.HomePhone & "<br>"
            If Not opgave.MiddleName Is Nothing Then Info = Info & "MiddleName: " & opgave.MiddleName & "<br>"
            If Not opgave.MobilePhone Is Nothing Then Info = Info & "MobilePhone: " & opgave.MobilePhone & "<br>"
            If Not opgave.Nickname Is Nothing Then Info = Info & "Nickname: " & opgave.Nickname & "<br>"
            If Not opgave.Profession Is Nothing Then Info = Info & "Profession: " & opgave.Profession & "<br>"
            If Not opgave.Surname Is Nothing Then Info = Info & "Surname: " & opgave.Surname & "<br>"

            Nyheder.WebBrowser1.DocumentText = Info
            Nyheder.Last.Visible = False

        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Viser en mødeindkaldelse: emne, afsender, modtagere, sted og tid, og dens tekst.
    ''' </summary>
    Public Sub viewCalendar_EWS(header As Independentsoft.Exchange.ItemId, Id1 As String, Folder As Independentsoft.Exchange.FolderId)

        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = True

            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                email_reg = New Independentsoft.Exchange.Service(EWS_server, CredentialCache.DefaultCredentials)
            Else
                Dim nc As New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)
                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If
                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)
            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim meeting As Independentsoft.Exchange.MeetingMessage = email_reg.GetMeetingMessage(header)
            Nyheder.EmneLabel.Text = meeting.Subject
            ' A meeting without a sender throws here and ends in the message box.
            Nyheder.FraLabel.Text = "Afsender: " & meeting.From.Name
            Nyheder.TilLabel.Text = "Til: " & meeting.DisplayTo
            Nyheder.Email_Address.Text = header.ToString()

            Dim Body1 As String = "Sted: " & meeting.Location & "<br>"
            Body1 = Body1 & "Start: " & meeting.StartTime & "<br>"
            Body1 = Body1 & "Slut: " & meeting.EndTime & "<br>"
            Nyheder.WebBrowser1.DocumentText = Body1 & "<br>" & meeting.BodyHtmlText
            ' The read checkbox shows only for unread meeting messages.
            Nyheder.Last.Visible = Not meeting.IsRead

        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts the meeting request whose id text is header. It then clears the preview, hides the
    ''' header panel, stretches the browser over its space and hides the grid's current row, so the
    ''' handled request drops out of view. Errors show a message box.
    ''' </summary>
    Public Sub Accepter_Kalender_aftale_EWS(header As String)

        Try
            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim meetingMessage As Independentsoft.Exchange.MeetingMessage = email_reg.GetMeetingMessage(header)
            Dim acceptMeeting As Independentsoft.Exchange.AcceptItem = New Independentsoft.Exchange.AcceptItem(meetingMessage.ItemId)
            email_reg.AcceptMeetingRequest(acceptMeeting)

            Nyheder.WebBrowser1.DocumentText = ""
            Nyheder.EmailTop.Visible = False
            ' Moves the browser up to the header's position and adds the header's height to its
            ' own.
            Nyheder.WebBrowser1.Top = Nyheder.EmailTop.Top
            Nyheder.WebBrowser1.Height += Nyheder.EmailTop.Height
            ' The row index is read before the current cell is cleared, because a current row
            ' cannot be hidden.
            Dim currentX As Integer = Nyheder.EmailDGV.CurrentCellAddress.Y()
            Nyheder.EmailDGV.CurrentCell = Nothing
            Nyheder.EmailDGV.Rows(currentX).Visible = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Declines the meeting request and updates the view the same way as
    ''' Accepter_Kalender_aftale_EWS.
    ''' </summary>
    Public Sub Cancel_Kalender_Aftale_EWS(ByVal header As String)

        Try
            Dim email_reg As New Independentsoft.Exchange.Service
            If LoginMetodeAD = "WindowsAuthentication" Then
                Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
                email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
            Else
                Dim nc As System.Net.NetworkCredential
                nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

                If EWS_server_version = "Office365" Then
                    nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                End If

                email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

            End If

            If EWS_server_version <> "Office365" Then
                email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
            End If

            Dim meetingMessage As Independentsoft.Exchange.MeetingMessage = email_reg.GetMeetingMessage(header)
            Dim acceptMeeting As Independentsoft.Exchange.DeclineItem = New Independentsoft.Exchange.DeclineItem(meetingMessage.ItemId)
            email_reg.DeclineMeetingRequest(acceptMeeting)

            Nyheder.WebBrowser1.DocumentText = ""
            Nyheder.EmailTop.Visible = False
            Nyheder.WebBrowser1.Top = Nyheder.EmailTop.Top
            Nyheder.WebBrowser1.Height += Nyheder.EmailTop.Height
            Dim currentX As Integer = Nyheder.EmailDGV.CurrentCellAddress.Y()
            Nyheder.EmailDGV.CurrentCell = Nothing
            Nyheder.EmailDGV.Rows(currentX).Visible = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Public Sub Svar_message_EWS(header As String)

    End Sub
    ''' <summary>
    ''' Prepares a reply in the Send_besked_Reply_Forward_EWS form: To is the original sender and
    ''' the subject gets "RE: ". The HTML shown in the preview, not the server body, goes to
    ''' HTML_TO_RTF together with sender, received time, recipients and subject.
    ''' </summary>
    Public Sub Email_To_EWS(header As String)

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim Mail1 As Message = email_reg.GetMessage(header)

        Send_besked_Reply_Forward_EWS.Til_box.Text = Mail1.From.EmailAddress
        Send_besked_Reply_Forward_EWS.Emne.Text = "RE: " & Mail1.Subject

        Dim ds = Mail1.BodyRtf

        HTML_TO_RTF(Nyheder.WebBrowser1.DocumentText, Send_besked_Reply_Forward_EWS.rtf_org, Mail1.From.Name & " (" & Mail1.From.EmailAddress & ")", Mail1.ReceivedTime, Mail1.DisplayTo, Mail1.DisplayCc, Mail1.Subject, True, True, True)

    End Sub
    ''' <summary>
    ''' Converts RTF to HTML with the EasyByte converter. Embedded images are written as gif files,
    ''' named from "image", into the Upload folder.
    ''' </summary>
    Public Function RTF_TO_HTML_EWS(RTF As String)

        Dim Email_kald As New EasyByte.RTF2HTMLv8
        Dim HTML As String = ""
        With Email_kald
            .HTML_Title = "Email"
            .HTML_Colour = "white"
            .RTF_Text = RTF
            .CleanRTF = "yes"
            .CleanHTML = "yes"
            .XHTMLOutput = "no"
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "yes"
            .ImageFolder = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
            .ImageFormat = "gif"
            .ImageName = "image"
            .LicenseKey = "YOUR_EASYBYTE_LICENSE_KEY"
            .ConvertRTF()
            HTML = .HTML_Text.ToString
        End With

        Return HTML

    End Function
    ''' <summary>
    ''' Converts message HTML into RTF for a reply or forward draft and writes it to rtf.Rtf, so rtf
    ''' must be an object with an Rtf property, such as a RichTextBox. Two fixed separator markups
    ''' (a top-bordered div and a centred hr block) first become a line of underscores. With
    ''' Add_top, a header block (Fra, Sendt, Til, Cc, Emne) is inserted after the opening body tag.
    ''' </summary>
    Public Sub HTML_TO_RTF_EWS(html As String, rtf As Object, Optional ByVal Fra As String = "", Optional ByVal Sendt As String = "", Optional ByVal Til As String = "", Optional ByVal CC As String = "", Optional ByVal Emne As String = "", Optional Add_top As Boolean = True)

        html = html.Replace("<div style='border:none;border-top:solid #B5C4DF 1.0pt;padding:3.0pt 0cm 0cm 0cm'>", "_______________________________________")
        html = html.Replace("<div class=MsoNormal align=center style='text-align:center'>" & vbCrLf & vbCrLf & "<hr size=2 width=" & Chr(34) & "100%" & Chr(34) & " align=center>" & vbCrLf & vbCrLf & "</div>", "_______________________________________")
        Dim tilf As String = ""

        If Add_top = True Then
            ' The header lines use bold labels in a small Tahoma font below an underscore rule,
            ' the same rule text the separators above are turned into.
            tilf = "<DIV dir=ltr align=left>&nbsp;</DIV><BR>" & "_______________________________________" & "<BR><FONT face=Tahoma size=2><B>" & "Fra:" & "</B> " & Fra & " <BR>" & "<B>Sendt:</B> " & Sendt & "<BR>" & "<B>Til:</B> " & Til & "<BR>" & "<B>Cc:</B> " & CC & " <BR>" & "<B>Emne:</B>" & Emne & "<BR>" & "</FONT><BR>"

            ' index1 is the 0-based position of "<body". InStr searches from that 1-based position
            ' and returns the 1-based position of the next ">", which as a 0-based Insert index
            ' lands just after it. For "<html>" & vbCrLf & "<body>", "<body" is at 8 and ">" at
            ' 13, so the block follows "<body>". Without "<body", the first ">" is used; with no
            ' ">", InStr gives 0 and the block goes first.
            Dim index1 As Integer = html.ToLower.IndexOf("<body")
            If index1 < 0 Then index1 = 1
            Dim index2 As Integer = InStr(index1, html.ToLower, ">")
            If index2 < 0 Then index2 = 1
            html = html.Insert(index2, tilf)
        End If


        ' Same converter settings as RTF_TO_HTML_EWS, run in the HTML-to-RTF direction.
        Dim Email_kald As New EasyByte.RTF2HTMLv8
        With Email_kald
            .HTML_Title = "Email"
            .HTML_Colour = "white"
            .HTML_Text = html.ToString
            .CleanRTF = "yes"
            .CleanHTML = "yes"
            .XHTMLOutput = "no"
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "yes"
            .ImageFolder = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
            .ImageFormat = "gif"
            .ImageName = "image"
            .LicenseKey = "YOUR_EASYBYTE_LICENSE_KEY"
            .ConvertHTML2RTF()

            ' Late-bound: a target without an Rtf property throws here, to the caller.
            rtf.Rtf = .RTF_Text

        End With

    End Sub
    ''' <summary>
    ''' Reply-all draft: To is the sender, Cc is the original Cc display text and the subject gets
    ''' "SV: ". The preview HTML goes to HTML_TO_RTF as in Email_To_EWS.
    ''' </summary>
    Public Sub Email_To_All_EWS(header As String)

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim Mail1 As Message = email_reg.GetMessage(header)

        Send_besked_Reply_Forward_EWS.Til_box.Text = Mail1.From.EmailAddress
        Send_besked_Reply_Forward_EWS.CC_box.Text = Mail1.DisplayCc

        Send_besked_Reply_Forward_EWS.Emne.Text = "SV: " & Mail1.Subject

        HTML_TO_RTF(Nyheder.WebBrowser1.DocumentText, Send_besked_Reply_Forward_EWS.rtf_org, Mail1.From.Name & " (" & Mail1.From.EmailAddress & ")", Mail1.ReceivedTime, Mail1.DisplayTo, Mail1.DisplayCc, Mail1.Subject, True, True, True)


    End Sub
    ''' <summary>
    ''' Plain HTML-to-RTF conversion with no header block and no separator replacement; returns the
    ''' RTF text.
    ''' </summary>
    Public Function convert_Html_rtf_uden_head_EWS(ByVal html As String)

        Dim Email_kald As New EasyByte.RTF2HTMLv8
        With Email_kald
            .HTML_Title = "Besked"
            .HTML_Colour = "white"
            .HTML_Text = html
            .CleanRTF = "yes"
            .CleanHTML = "yes"
            .XHTMLOutput = "no"
            .Links = "yes"
            .DoDebug = "no"
            .ConvertImages = "yes"
            .ImageFolder = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
            .ImageFormat = "gif"
            .ImageName = "image"
            .LicenseKey = "YOUR_EASYBYTE_LICENSE_KEY"
            .ConvertHTML2RTF()

            Return .RTF_Text

        End With

    End Function
    ''' <summary>
    ''' Prepares a forward draft: the subject gets "FWD: " and the preview HTML goes through
    ''' HTML_TO_RTF_EWS with the quoted header block. With Vedhaft, every file in the Send folder
    ''' except doc.txt and doc.txt1 is listed as an attachment with an extension icon. Each list
    ''' item's Tag is the same file name under the Upload folder.
    ''' </summary>
    Public Sub Email_Forward_EWS(header As String, Vedhaft As Boolean)

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim Mail1 As Message = email_reg.GetMessage(header)

        Send_besked_Reply_Forward_EWS.Emne.Text = "FWD: " & Mail1.Subject

        HTML_TO_RTF_EWS(Nyheder.WebBrowser1.DocumentText, Send_besked_Reply_Forward_EWS.rtf_org, Mail1.From.Name & " (" & Mail1.From.EmailAddress & ")", Mail1.ReceivedTime, Mail1.DisplayTo, Mail1.DisplayCc, Mail1.Subject, True)

        If Vedhaft = True Then

            Dim strstring1 As String = StrReverse(header.Replace(":", "").Replace("*", "").Replace("/", "").Replace("\", "").Replace("?", "").Replace("<", "").Replace(">", ""))
            If strstring1.Length > 10 Then strstring1 = strstring1.Substring(0, 10)

            Dim _FileInfo As IO.DirectoryInfo
            Dim _FileInfoMeta As IO.FileInfo()
            _FileInfo = New IO.DirectoryInfo(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Send\")
            _FileInfoMeta = _FileInfo.GetFiles("*.*")

            Dim foundFile As IO.FileInfo
            For Each foundFile In _FileInfoMeta
                If Not foundFile.Name = "doc.txt" AndAlso Not foundFile.Name = "doc.txt1" Then
                    Dim len1 As String = Math.Round(foundFile.Length / 1024).ToString
                    Dim ext As String = foundFile.Name.Substring(foundFile.Name.LastIndexOf(".") + 1, foundFile.Name.Length - foundFile.Name.LastIndexOf(".") - 1)
                    Send_besked_Reply_Forward_EWS.imageListSmall.Images.Add(NORNETIX.IconHandler.IconFromExtension(ext, NORNETIX.IconSize.Small).ToBitmap)
                    Send_besked_Reply_Forward_EWS.ListViewFiler.SmallImageList = Send_besked_Reply_Forward_EWS.imageListSmall
                    ' FileInfo.Name holds no folder part, so the text after the last "\" is the
                    ' file name itself.
                    Send_besked_Reply_Forward_EWS.ListViewFiler.Items.Add(foundFile.Name.Substring(foundFile.Name.LastIndexOf("\") + 1, foundFile.Name.Length - foundFile.Name.LastIndexOf("\") - 1), Send_besked_Reply_Forward_EWS.imageListSmall.Images.Count - 1).Tag = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & foundFile.Name
                    Send_besked_Reply_Forward_EWS.ListViewFiler.Visible = True
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Records that a message was answered. For tag "Svar" it writes LastVerbExecuted "102" and the
    ''' user's name as last modifier to the server item. For "Svar", "Svar_Alle" and any tag
    ''' containing "Forward|" it sets the current row's Replied_Forwared cell to 102, 103 or 104.
    ''' The cell is changed only when the preview shows that row's message.
    ''' </summary>
    Public Sub Set_properties_email_EWS(Header As String, tag As String)

        Dim email_reg As New Independentsoft.Exchange.Service
        If LoginMetodeAD = "WindowsAuthentication" Then
            Dim cre As System.Net.ICredentials = CredentialCache.DefaultCredentials
            email_reg = New Independentsoft.Exchange.Service(EWS_server, cre)
        Else
            Dim nc As System.Net.NetworkCredential
            nc = New System.Net.NetworkCredential(OutlookLoginUsername, LoginPassword)

            If EWS_server_version = "Office365" Then
                nc = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
            End If

            email_reg = New Independentsoft.Exchange.Service(EWS_server, nc)

        End If

        If EWS_server_version <> "Office365" Then
            email_reg.RequestServerVersion = NORNETIX.GetEWSVersion(EWS_server_version)
        End If

        Dim Mail As Message = email_reg.GetMessage(Header)

        Dim properties As List(Of Independentsoft.Exchange.Property) = New List(Of Independentsoft.Exchange.Property)()
        Dim dd = Date.Now
        Dim newDateString As String = dd

        If tag = "Svar" Then
            Dim itemId As Independentsoft.Exchange.ItemId = Mail.ItemId
            Dim propertyVerb As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(MessagePropertyPath.LastVerbExecuted, "102")
            Dim property3 As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(ItemPropertyPath.LastModifiedTime, "#9/28/2012 9:33:39 AM#")
            Dim property4 As Independentsoft.Exchange.Property = New Independentsoft.Exchange.Property(ItemPropertyPath.LastModifierName, Logon_user.Navn)

            properties.Add(propertyVerb)
            properties.Add(property4)

            ' UpdateItem returns the item's new id, which replaces the local one.
            itemId = email_reg.UpdateItem(itemId, properties)

            Try
                ' Errors in this grid update are ignored; the two checks below have no such guard.
                If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("FullEmail_adress").Value.ToString Then Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("Replied_Forwared").Value = "102"
            Catch ex As System.Exception

            End Try

        End If

        If tag = "Svar_Alle" Then

            If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("FullEmail_adress").Value.ToString Then Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("Replied_Forwared").Value = "103"

        End If

        If InStr(tag, "Forward|") > 0 Then

            If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("FullEmail_adress").Value.ToString Then Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y()).Cells("Replied_Forwared").Value = "104"

        End If

        Nyheder.Resize_EmailDGV()

    End Sub
    ''' <summary>
    ''' Stores the images of a news item or message. It takes image0.jpeg, image1.jpeg and so on
    ''' from Upload\InsideHTML, stopping at the first missing number and after at most 101 files.
    ''' Each file gets an encrypted copy under
    ''' Encrypted_vedhaftninger_placering\InsideHTML\&lt;Nyhed_Besked&gt;&lt;Id1&gt; and a row with
    ''' its raw bytes for the InsideHtmlpic table. All rows are sent in one Update at the end.
    ''' </summary>
    Public Sub Gem_filer_fra_nyheder_og_beskeder_EWS(Id1 As Integer, ByRef Nyhed_Besked As String)

        Try
            If Not Directory.Exists(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML") Then
                Directory.CreateDirectory(NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")
            End If
        Catch ex As System.Exception

        End Try

        Try
            ' The target folder is emptied first, so images from an earlier save of the same item
            ' don't remain beside the new ones.
            DeleteFilesInDir(Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1)
        Catch ex As System.Exception

        End Try

        Dim datas As New DataSet()
        Dim da3 As SqlDataAdapter
        Dim cmdstring As String
        Dim cn3 As New SqlConnection
        Dim cb1 As New SqlCommandBuilder
        Dim eventdatarow As DataRow
        Dim rowBuffer As Byte()

        Dim inStream As FileStream

        Dim conditionalRun2 As Boolean = False
        Dim i As Integer = 0

        For i = 0 To 100
            Dim sFilePath As String = NORNETIX.DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\image" & i & ".jpeg"
            If Not File.Exists(sFilePath) Then Exit For

            ' The connection and table schema are set up only when image0.jpeg exists. An item
            ' with no images touches neither the database nor the encrypted folders.
            If i = 0 Then
                cn3.ConnectionString = NORNETIX.DatoHelper.conn(0)
                cn3.Open()
                conditionalRun2 = True

                ' TOP 1 loads just enough to give the adapter the table's columns, and Lokalnogle
                ' is passed as a parameter. The command builder derives the INSERT that Update
                ' uses.
                cmdstring = "Select TOP 1 * from InsideHtmlpic where Lnogle = @Lnogle"

                Dim selectCmd As New SqlCommand(cmdstring, cn3)
                selectCmd.Parameters.AddWithValue("@Lnogle", Lokalnogle)
                da3 = New SqlDataAdapter(selectCmd)
                da3.Fill(datas, "pic")

                cb1 = New SqlCommandBuilder(da3)
                da3.MissingSchemaAction = MissingSchemaAction.AddWithKey

            End If

            Directory.CreateDirectory(Encrypted_vedhaftninger_placering & "InsideHTML")
            Directory.CreateDirectory(Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1)
            ' Encrypt_File_and_save writes the encrypted copy; the plain file stays in
            ' Upload\InsideHTML.
            frmMain.Encrypt_File_and_save(sFilePath, 0, Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1 & "\image" & i & ".encrypt")

            inStream = New FileStream(sFilePath, FileMode.OpenOrCreate, FileAccess.Read)
            ' The whole file is read into one buffer sized to its length and stored in the Pic
            ' column.
            ReDim rowBuffer(inStream.Length - 1)
            inStream.Read(rowBuffer, 0, inStream.Length)
            inStream.Close()

            eventdatarow = datas.Tables("pic").NewRow
            eventdatarow("Lnogle") = Lokalnogle
            eventdatarow("Id11") = Id1
            eventdatarow("Imagename") = "image" & i & ".jpeg"
            eventdatarow("Pic") = rowBuffer
            ' Dato is today's date in datotodate's form; Type holds Nyhed_Besked.
            eventdatarow("Dato") = NORNETIX.DatoHelper.datotodate(Date.Now.ToShortDateString)
            eventdatarow("Type") = Nyhed_Besked
            datas.Tables("pic").Rows.Add(eventdatarow)
        Next i

        If conditionalRun2 = True Then
            da3.Update(datas, "pic")
        End If

        ' Closing a connection that was never opened does nothing.
        cn3.Close()


    End Sub

    ''' <summary>
    ''' Empties a folder tree: subfolders are cleared depth-first and removed when empty, then the
    ''' files directly in path are deleted. A missing path does nothing. Delete failures are
    ''' ignored, so locked files stay in place.
    ''' </summary>
    Public Sub DeleteFilesInDir(ByVal path As String)
        If IO.Directory.Exists(path) Then
            Dim baseDi As New IO.DirectoryInfo(path)
            Dim subDi() As IO.DirectoryInfo = baseDi.GetDirectories
            For Each di As IO.DirectoryInfo In subDi
                TraverseDirectory(di)
            Next
            ' baseDi mappe her slettes ikke - bliver dog tømt 
            CleanAllFilesInDirectory(baseDi)
        End If
    End Sub
    ''' <summary>
    ''' Recursive step: children first, then this folder's files, then the folder itself if no files
    ''' remain. A child that could not be removed keeps this folder non-empty; Delete then throws,
    ''' and the error is ignored.
    ''' </summary>
    Private Sub TraverseDirectory(ByVal di As IO.DirectoryInfo)
        For Each diSub As IO.DirectoryInfo In di.GetDirectories
            Try
                TraverseDirectory(diSub)
            Catch ex As System.Exception

            End Try
        Next
        CleanAllFilesInDirectory(di)
        ' Hvis tom
        If di.GetFiles.Count = 0 Then
            Try
                di.Delete()

            Catch ex As System.Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Deletes every file directly in the folder, one Try per file, so a locked file doesn't stop
    ''' the rest.
    ''' </summary>
    Private Sub CleanAllFilesInDirectory(ByVal DirectoryToClean As IO.DirectoryInfo)
        For Each fileToClean As IO.FileInfo In DirectoryToClean.GetFiles
            Try
                fileToClean.IsReadOnly = False ' Ellers fejler hvis READONLY
                fileToClean.Delete()

            Catch ex As System.Exception

            End Try
        Next
    End Sub

End Module
