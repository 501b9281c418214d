' Reads calendar entries and mail over WebDAV through the Independentsoft library and shows them
' on the Nyheder, Plan_new and Send_besked forms. It lists and browses mailbox folders, opens,
' moves, flags and marks items, answers meeting requests and prepares replies and forwards. Each
' routine builds its own NetworkCredential, WebdavSession and Resource from ParameterGrouddata, so
' no server connection is shared between calls. Listing routines fill the Nyheder1 table of
' ds_Nyheder and then start OEM, which runs one Opret_email_mappe thread per email row to cache
' the body, a header line and the attachments in a per-message folder under the emails temp
' directory. viewmessage reads that cache first and asks the server only when reading the cache
' fails, so a folder must be listed before its messages open from the cache. Reply and forward
' helpers turn HTML into RTF with the EasyByte converter, adding a quoted header and the user's
' signature from the database.
Imports System.IO
Imports System.Data.SqlClient
Imports Independentsoft.Webdav.Exchange

''' <summary>
''' Its members take server, login and mailbox names from ParameterGrouddata and write straight into
''' the controls and the DataSet of the Nyheder form.
''' </summary>
Module Module2
    ''' <summary>
    ''' Henter kalender poster fra exchange serveren
    ''' </summary>
    Public Function Public_Kalender()
        ' This routine uses fixed credential strings, while every other routine here takes
        ' LoginUsername and LoginPassword from ParameterGrouddata.
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential("<username>", "<password>")
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Dim Res_Kal = New Independentsoft.Webdav.Exchange.Resource(Session)
        ' The search targets the public Kalender folder under the configured server root, not a
        ' user's mailbox. The same string is both the query's FROM and the URL the search request
        ' is sent to.
        Dim from As String = ParameterGrouddata.ExchangeServer & "/public/Kalender"
        ' Dim properties(4) gives five slots, 0 to 4, in Visual Basic. Their order sets the index
        ' each value has in every result record, so p(1) below is the start date and p(4) the
        ' body.
        Dim properties(4) As Independentsoft.Webdav.Exchange.PropertyName
        properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
        properties(1) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate
        properties(2) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate
        properties(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
        properties(4) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body
        Dim select_Kal = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
        Dim from_Kal = New Independentsoft.Webdav.Exchange.Sql.From(from)
        Dim where_Kal = New Independentsoft.Webdav.Exchange.Sql.Where()
        ' Only items whose content class equals the appointment class are returned.
        Dim condition_Kal = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, ContentClassType.Appointment)
        where_Kal.Add(condition_Kal)
        Dim query_Kal = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Kal, from_Kal, where_Kal)
        Dim result_Kal As Independentsoft.Webdav.Exchange.MultiStatus = Res_Kal.Search(from, query_Kal)
        ' SearchResult maps the multistatus response back onto the same property array, which is
        ' why the record indices match the order set above.
        Dim searchResult_Kal = New Independentsoft.Webdav.Exchange.SearchResult(result_Kal, properties)
        Dim results As SearchResultRecord() = searchResult_Kal.Record
        Dim j As Integer
        ' Each record is written to the console. An empty result has Length 0, so the loop does
        ' not run.
        For j = 0 To results.Length - 1
            Console.WriteLine("Appointment URL=" & results(j).Address)
            Dim p As [Property]() = results(j).Property
            Console.WriteLine("ContentClass=" & p(0).Value)
            Console.WriteLine("StartDate=" & p(1).Value)
            Console.WriteLine("EndDate=" & p(2).Value)
            Console.WriteLine("Subject=" & p(3).Value)
            Console.WriteLine("Body=" & p(4).Value)
        Next

        ' Console.Read blocks until a character arrives on standard input. The function has no
        ' Return, so its value is Nothing.
        Console.Read()
    End Function

    ''' <summary>
    ''' Henter aftaler på bruger efter dato
    ''' </summary>
    Public Function Outlook_Aftaler_private_ikke_Accepterede()
        ' The body runs only while the UlastEmail control on Nyheder is enabled, the same gate
        ' most mail routines in this module use.
        If Nyheder.UlastEmail.Enabled = True Then
            Dim resource As Independentsoft.Webdav.Exchange.Resource = Nothing

            Try
                Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
                Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
                resource = New Independentsoft.Webdav.Exchange.Resource(Session)
                ' Probes for the English Calendar folder and then the Danish Kalender folder under
                ' the user's mailbox. If both exist, the second check wins because it sets
                ' UserMailbox last. The first existence test uses the lowercased login name, while
                ' the assigned path keeps the original case.
                If resource.Exists(ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower & "/Calendar") = True Then
                    Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/Calendar"
                End If

                If resource.Exists(ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/Kalender") = True Then
                    Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/Kalender"
                End If
                ' A fresh Resource is built after UserMailbox may have changed, so the Mailbox
                ' lookup below is resolved against the chosen calendar path. If anything above
                ' throws, the error is shown and resource may still be Nothing or the first
                ' Resource. A failure that follows from this is caught by the next Try.
                resource = New Independentsoft.Webdav.Exchange.Resource(Session)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            Try

                Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox
                ' Ten slots, indices 0 to 9. Slots 5 and 6 are property names built from plain
                ' strings rather than library constants.
                Dim properties(9) As Independentsoft.Webdav.Exchange.PropertyName
                properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                properties(1) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate
                properties(2) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate
                properties(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
                properties(4) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body
                properties(5) = New PropertyName("id", "database:")
                properties(6) = New PropertyName("customer", "")
                properties(7) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.ResponseStatus
                properties(8) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read

                properties(9) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.SenderName


                Dim select_Kal = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
                ' The FROM folder is the calendar URL that the Mailbox reports, not a path built
                ' here.
                Dim from_Kal = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Calendar)
                Dim where_Kal = New Independentsoft.Webdav.Exchange.Sql.Where()
                Dim condition_Kal = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, ContentClassType.Appointment)
                where_Kal.Add(condition_Kal)
                Dim query_Kal = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Kal, from_Kal, where_Kal)
                Dim result_Kal As Independentsoft.Webdav.Exchange.MultiStatus = resource.Search(query_Kal)
                Dim searchResult_Kal = New Independentsoft.Webdav.Exchange.SearchResult(result_Kal, properties)
                Dim results As SearchResultRecord() = searchResult_Kal.Record
                Dim j As Integer

                For j = 0 To results.Length - 1

                    Dim props As [Property]() = results(j).Property
                    Dim urlhref As String = results(j).Address
                    props(2).Value.Substring(0, 10).Replace("-", "")
                    props(2).Value.Substring(11, 5)

                Next

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returnerer aftaler for brugerne i perioden
    ''' </summary>
    Public Function Outlook_Aftaler_full(Bruger As String, startdat As Integer, slutdat As Integer)

        ' Udskriv collects one status line per processed user: the name from DatoHelper.Id1toNavn
        ' followed by OK or the exception message. It is passed to Plan_new.settooltip on every
        ' exit path.
        Dim Udskriv As String = ""

        ' With an empty login name no server work is done. The tooltip is set from the still empty
        ' Udskriv and an empty string is returned.
        If ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower <> "" Then

            Try
                Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
                Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
                ' UserMailbox is the lowercased server root, then /exchange/, then the lowercased
                ' login name. The library resolves the Mailbox against this base.
                Session.UserMailbox = ParameterGrouddata.ExchangeServer.ToLower & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
                Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
                ' Reading resource.Mailbox contacts the server. If that fails, control drops to
                ' the outer Catch, which returns an empty string.
                resource.Mailbox.Calendar.Replace(Session.UserMailbox, "")

                ' Bruger holds user ids separated by Chr(255). Empty items are skipped below. For
                ' example, ids 12 and 7 followed by a trailing separator split into three items,
                ' the last of them empty.
                Dim tmp() As String = Bruger.Split(Chr(255))
                Dim Bruger_send_To As String = ""

                Dim i As Integer
                For i = 0 To tmp.Length - 1
                    If tmp(i) <> "" Then
                        ' Exhere is the Exchange_server_Kald prefix joined to the server that
                        ' DatoHelper.Id1toExchangeserver returns for the id. A result containing
                        ' the text Fejl means the lookup failed, and that user is skipped without
                        ' a status line.
                        Dim Exhere As String = ParameterGrouddata.Exchange_server_Kald & DatoHelper.Id1toExchangeserver(tmp(i))
                        If InStr(Exhere, "Fejl") = 0 Then
                            ' The length test checks that the lookup added something to the
                            ' prefix. If it returned an empty string, Exhere equals the prefix and
                            ' the user is skipped silently.
                            If Exhere.Length - ParameterGrouddata.Exchange_server_Kald.Length > 0 Then
                                Try
                                    ' Two candidate calendar URLs are built from the user's
                                    ' mailbox name given by DatoHelper.Id1toExchangemail. f ends
                                    ' in the English Calendar and f_dk in the Danish Kalender.
                                    Dim f As String = Exhere.ToLower & "/exchange/".ToLower + DatoHelper.Id1toExchangemail(tmp(i)) + "/" + "Calendar"
                                    Dim f_dk As String = Exhere.ToLower & "/exchange/".ToLower + DatoHelper.Id1toExchangemail(tmp(i)) + "/" + "Kalender"

                                    ' Six slots, indices 0 to 5. Slot 5, IsPrivate, is used below
                                    ' to leave private appointments out of the result.
                                    Dim properties(5) As Independentsoft.Webdav.Exchange.PropertyName
                                    properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                                    properties(1) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate
                                    properties(2) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate
                                    properties(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
                                    properties(4) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body
                                    properties(5) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.IsPrivate

                                    Dim select_Kal = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
                                    Dim where_Kal = New Independentsoft.Webdav.Exchange.Sql.Where()
                                    Dim condition_Kal = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, ContentClassType.Appointment)

                                    Dim from_Kal As Independentsoft.Webdav.Exchange.Sql.From
                                    Dim query_Kal As Independentsoft.Webdav.Exchange.Sql.SqlQuery
                                    Dim result_Kal As Independentsoft.Webdav.Exchange.MultiStatus

                                    ' startdat and slutdat arrive as integer dates and are turned
                                    ' into Date values by DatoHelper.datetodato.
                                    Dim datoStart As Date = DatoHelper.datetodato(startdat, "")
                                    Dim datoEnd As Date = DatoHelper.datetodato(slutdat, "")
                                    ' The window is widened by one day on each side. An
                                    ' appointment is kept if it starts before the day after the
                                    ' end date and ends after the day before the start date. With
                                    ' start and end on the same day D, items starting before D+1
                                    ' at 00:00 and ending after D-1 at 00:00 match, so an item
                                    ' from 08:00 to 09:00 on D-1 is also returned.
                                    Dim condition_kal5 As Independentsoft.Webdav.Exchange.Sql.Condition = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.Lesser, datoEnd.AddDays(1))
                                    Dim condition_kal6 As Independentsoft.Webdav.Exchange.Sql.Condition = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.Greater, datoStart.AddDays(-1))
                                    Dim condition_kal2 As Independentsoft.Webdav.Exchange.Sql.Condition = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, ContentClassType.Appointment)

                                    ' The WHERE list is a flat sequence of conditions and
                                    ' operators: appointment class AND starts before the upper
                                    ' bound AND ends after the lower bound.
                                    where_Kal.Add(condition_Kal)
                                    where_Kal.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                                    where_Kal.Add(condition_kal5)
                                    where_Kal.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                                    where_Kal.Add(condition_kal6)

                                    ' The Danish folder is tried first. Any exception from that
                                    ' search, for example a missing folder, makes the English
                                    ' Calendar path the second attempt. If that also throws, the
                                    ' per-user Catch records the message in Udskriv.
                                    Try
                                        from_Kal = New Independentsoft.Webdav.Exchange.Sql.From(f_dk)
                                        query_Kal = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Kal, from_Kal, where_Kal)
                                        result_Kal = resource.Search(f_dk, query_Kal)
                                    Catch ex As Exception
                                        from_Kal = New Independentsoft.Webdav.Exchange.Sql.From(f)
                                        query_Kal = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Kal, from_Kal, where_Kal)
                                        result_Kal = resource.Search(f, query_Kal)
                                    End Try


                                    Dim searchResult_Kal = New Independentsoft.Webdav.Exchange.SearchResult(result_Kal, properties)
                                    Dim results As SearchResultRecord() = searchResult_Kal.Record
                                    Dim j As Integer

                                    ' Every matching record is also written to the console,
                                    ' whether or not it ends up in the result.
                                    For j = 0 To results.Length - 1
                                        Console.WriteLine("Appointment URL=" & results(j).Address)
                                        Dim p As [Property]() = results(j).Property
                                        Console.WriteLine("ContentClass=" & p(0).Value)
                                        Console.WriteLine("StartDate=" & p(1).Value)
                                        Console.WriteLine("EndDate=" & p(2).Value)
                                        Console.WriteLine("Subject=" & p(3).Value)
                                        Console.WriteLine("Body=" & p(4).Value)

                                        ' Start and end are turned into Date by implicit
                                        ' conversion. An unparsable value throws, which ends this
                                        ' user's loop through the per-user Catch, and the records
                                        ' gathered for earlier users are kept.
                                        Dim startDate As Date = p(1).Value
                                        Dim EndDate As Date = p(2).Value

                                        ' Items whose IsPrivate value reads as the text 1 are left
                                        ' out.
                                        If p(5).Value.ToString <> "1" Then

                                            ' Only appointments whose body contains a fixed
                                            ' keyword, compared in lowercase, are returned.
                                            If InStr(p(4).Value.ToString.ToLower, "nornetix") > 0 Then
                                                ' Each hit adds one record: user id, start date,
                                                ' start time, end date, end time, subject and body.
                                                ' Fields are split by Chr(254) and each record ends
                                                ' with Chr(255). Dates and times use the current
                                                ' culture's short formats, so a parser of this
                                                ' string must use the same culture. Two hits for
                                                ' user 7 give two records, each starting with 7.
                                                Bruger_send_To = Bruger_send_To & tmp(i) & Chr(254) & startDate.ToShortDateString & Chr(254) & startDate.ToShortTimeString & Chr(254) & EndDate.ToShortDateString & Chr(254) & EndDate.ToShortTimeString & Chr(254) & p(3).Value & Chr(254) & p(4).Value & Chr(255)
                                            End If

                                        End If

                                    Next
                                    ' The ExchangePIX control on Plan_new is made visible whether
                                    ' this user succeeded or failed.
                                    Plan_new.ExchangePIX.Visible = True

                                    ' A user is reported OK only after the search and the record
                                    ' loop finished without an exception.
                                    Udskriv += DatoHelper.Id1toNavn(tmp(i)) & " OK" & Chr(13) & Chr(10)



                                Catch ex As Exception
                                    Plan_new.ExchangePIX.Visible = True

                                    Udskriv += DatoHelper.Id1toNavn(tmp(i)) & " " & ex.Message & Chr(13) & Chr(10)

                                End Try

                            End If
                        End If


                    End If
                Next
                ' Blocks on Console.Read before returning.
                Console.Read()
                Plan_new.settooltip(Udskriv)
                ' The result joins the records of all users and is empty when nothing matched.
                Return Bruger_send_To
            Catch ex As Exception
                ' A failure outside the per-user handler, such as in the session setup or the
                ' Mailbox read, still shows the status lines gathered so far and then returns an
                ' empty string.
                Plan_new.settooltip(Udskriv)
                Return ""

            End Try

        Else
            ' The same tooltip-and-empty-result exit as the error path, taken when no login name
            ' is configured.
            Plan_new.settooltip(Udskriv)
            Return ""
        End If
    End Function

    Public Function Outlook_Aftaler(Bruger As String, dat As Integer)
        Bruger = "testbruger"

    End Function

    ''' <summary>
    ''' Erstatter navn for filerne
    ''' </summary>
    Public Function ReplaceFileChars(strFileName)
        ' Turns an escaped folder name from a server URL into display text by undoing a fixed set
        ' of escapes: percent codes for %, *, :, <, > and space, UTF-8 percent pairs for æ, ø and
        ' å in both cases, and the _x..._ forms for ?, / and \. Any pipe character is dropped. %25
        ' is decoded first, so the later steps also see the percent signs it produces: a%252A
        ' becomes a%2A and then a*.
        Return CStr(strFileName).Replace("%25", "%").Replace("%2A", "*").Replace("_x003F_", "?").Replace("_xF8FF_", "/").Replace("%3A", ":").Replace("|", "").Replace("_xF8FE_", "\").Replace("%3C", "<").Replace("%3E", ">").Replace("%20", " ").Replace("%C3%B8", "ø").Replace("%C3%98", "Ø").Replace("%C3%85", "Å").Replace("%C3%A5", "å").Replace("%C3%A6", "æ").Replace("%C3%86", "Æ")
    End Function
    ''' <summary>
    ''' A TreeView owned by the module. ListFolder adds nodes to it and clears it only when it
    ''' catches an exception, so a second successful call adds a second set of top-level nodes.
    ''' </summary>
    Public listfolder_treenode As New TreeView

    Dim resource As Independentsoft.Webdav.Exchange.Resource = Nothing
    Dim folders As New ArrayList

    ''' <summary>
    ''' Lister mapperne
    ''' </summary>
    Public Function ListFolder()
        Try

            ' An empty server setting returns Nothing at once without touching the tree.
            If ParameterGrouddata.ExchangeServer.ToLower = "" Then
                Exit Function
            End If


            ' Collects the folder paths relative to the mailbox root, separated by |. This string
            ' is the function's return value.
            Dim List_folder_online_string As String = ""


            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer.ToLower & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            '#####################################################################################################
            Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
            ' If the mailbox cannot be resolved, the function returns Nothing silently and leaves
            ' the tree as it was.
            Try
                mailbox = resource.Mailbox
            Catch ex As Exception
                Exit Function
            End Try

            Dim properties As Independentsoft.Webdav.Exchange.PropertyName()

            ' Only IsFolder is selected, since the loop below needs just the address of each
            ' record.
            properties = New Independentsoft.Webdav.Exchange.PropertyName(0) {}
            properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.IsFolder
            Dim select_list = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
            ' The search starts at the mailbox root with the Children scope and keeps only records
            ' whose IsFolder equals True.
            Dim from_list = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Root, Independentsoft.Webdav.Exchange.Sql.Scope.Children)
            Dim where_list = New Independentsoft.Webdav.Exchange.Sql.Where()
            Dim condition_list = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.IsFolder, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, True)
            where_list.Add(condition_list)
            Dim query_list = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_list, from_list, where_list)
            Dim result_list As Independentsoft.Webdav.Exchange.MultiStatus = resource.Search(query_list)
            Dim searchResult_list = New Independentsoft.Webdav.Exchange.SearchResult(result_list, properties)
            Dim results_list As SearchResultRecord() = searchResult_list.Record
            Dim m As Integer

            For m = 0 To results_list.Length - 1
                Dim tmp As String
                ' Each address is made relative by removing the UserMailbox prefix and its slash.
                ' String.Replace is case-sensitive, so the prefix is removed only when the
                ' returned address spells it in the same lowercase form as UserMailbox.
                tmp = results_list(m).Address.Replace(Session.UserMailbox & "/", "")
                ' Known standard folders get a run of { characters in front, which changes where
                ' they land in the Array.Sort below. Inbox and Indbakke get six, Kladder five,
                ' Outbox and Udbakke four, Sent and Sendt post three, Deleted Items and Slettet
                ' post two, and the Danish junk folder one. InStr matches anywhere in the path, so
                ' subfolders such as Indbakke/Kunder get the same prefix and stay next to their
                ' parent. The braces are stripped again after sorting.
                If InStr(tmp, "Inbox") > 0 Then
                    tmp = "{{{{{{" & tmp
                End If
                If InStr(tmp, "Indbakke") > 0 Then
                    tmp = "{{{{{{" & tmp
                End If

                If InStr(tmp, "Kladder") > 0 Then
                    tmp = "{{{{{" & tmp
                End If

                If InStr(tmp, "Outbox") > 0 Then
                    tmp = "{{{{" & tmp
                End If

                If InStr(tmp, "Udbakke") > 0 Then
                    tmp = "{{{{" & tmp
                End If

                If InStr(tmp, "Sent") > 0 Then
                    tmp = "{{{" & tmp
                End If
                If InStr(tmp, "Sendt%20post") > 0 Then
                    tmp = "{{{" & tmp
                End If


                If InStr(tmp, "Deleted%20Items") > 0 Then
                    tmp = "{{" & tmp
                End If

                If InStr(tmp, "Slettet%20post") > 0 Then
                    tmp = "{{" & tmp
                End If

                If InStr(tmp, "U%C3%B8nsket%20e-mail") > 0 Then
                    tmp = "{" & tmp
                End If


                ' Paths containing Synkroniseringsfejl are left out. Substring drops the final
                ' character of each path; for a folder address ending in a slash that is the
                ' slash, so Indbakke/ becomes Indbakke.
                If InStr(tmp, "Synkroniseringsfejl") = 0 Then
                    List_folder_online_string = List_folder_online_string & tmp.Substring(0, tmp.Length - 1) & "|"
                End If

            Next
            ' Removes the trailing separator. With no folders at all the string stays empty, and
            ' the Split below then gives one empty element.
            If List_folder_online_string.Length > 1 Then
                List_folder_online_string = List_folder_online_string.Substring(0, List_folder_online_string.Length - 1)
            End If


            Dim folderarray() As String = List_folder_online_string.Split("|")
            ' Sorting fixes the order in which nodes are added at every level. A path always sorts
            ' ahead of longer paths that start with it, so a parent comes before its children.
            Array.Sort(folderarray)
            Dim i As Integer = 0

            For i = 0 To folderarray.Count - 1
                folderarray(i) = folderarray(i).ToString.Replace("{", "")
            Next

            ' mappe1 to mappe10 hold the full path of the node just added at each depth. deltaL1
            ' to deltaL10 hold the index the next child will get under that node, so the nested
            ' loops can reach the node they just created by walking Nodes(deltaL1).Nodes(deltaL2)
            ' and so on.
            Dim mappe1 As String = ""
            Dim mappe2 As String = ""
            Dim mappe3 As String = ""
            Dim mappe4 As String = ""
            Dim mappe5 As String = ""
            Dim mappe6 As String = ""
            Dim mappe7 As String = ""
            Dim mappe8 As String = ""
            Dim mappe9 As String = ""
            Dim mappe10 As String = ""

            Dim deltaL1 As Integer = 0
            Dim deltaL2 As Integer = 0
            Dim deltaL3 As Integer = 0
            Dim deltaL4 As Integer = 0
            Dim deltaL5 As Integer = 0
            Dim deltaL6 As Integer = 0
            Dim deltaL7 As Integer = 0
            Dim deltaL8 As Integer = 0
            Dim deltaL9 As Integer = 0
            Dim deltaL10 As Integer = 0


            Dim noder As TreeNode
            ' A fixed Ulæst node is always added first, ahead of the server folders, with the same
            ' text as its Tag.
            noder = listfolder_treenode.Nodes.Add(ReplaceFileChars("Ulæst"))
            noder.Tag = "Ulæst"

            For i = 0 To folderarray.Count - 1

                ' A top-level folder is any path without a slash. Journal is left out at this
                ' level only.
                If InStr(folderarray(i), "/") = 0 And folderarray(i) <> "Journal" Then

                    noder = listfolder_treenode.Nodes.Add(ReplaceFileChars(folderarray(i)))
                    noder.Tag = folderarray(i)
                    mappe1 = folderarray(i)
                    deltaL1 = 0
                    For j = 0 To folderarray.Count - 1

                        ' A child of mappe1 is a path that contains mappe1 followed by a slash and
                        ' has exactly one slash in total. With mappe1 Indbakke, Indbakke/Kunder
                        ' matches and Indbakke/Kunder/Gamle does not. Each deeper loop repeats
                        ' this test with one more slash, down to ten levels; anything deeper is
                        ' not shown.
                        If (InStr(folderarray(j), mappe1 & "/") > 0 And folderarray(j).Length = folderarray(j).Replace("/", "").Length + 1) Then

                            ' The node text is the path with its parent prefix removed and then
                            ' decoded by ReplaceFileChars. The Tag keeps the full relative path in
                            ' its escaped form.
                            noder.Nodes.add(ReplaceFileChars(folderarray(j).Replace(mappe1 & "/", "")))
                            ' deltaL1 is the index of the child just added under noder. It is
                            ' raised only after all of that child's descendants have been added,
                            ' at the end of this branch, and each deeper level follows the same
                            ' pattern.
                            noder.Nodes.Item(deltaL1).Tag = folderarray(j)
                            mappe2 = folderarray(j)
                            deltaL2 = 0
                            For k = 0 To folderarray.Count - 1
                                If (InStr(folderarray(k), mappe2 & "/") > 0 And folderarray(k).Length = folderarray(k).Replace("/", "").Length + 2) Then
                                    noder.Nodes(deltaL1).Nodes.add(ReplaceFileChars(folderarray(k).Replace(mappe2 & "/", "")))
                                    noder.Nodes(deltaL1).Nodes.Item(deltaL2).Tag = folderarray(k)
                                    mappe3 = folderarray(k)
                                    deltaL3 = 0
                                    For L = 0 To folderarray.Count - 1
                                        If (InStr(folderarray(L), mappe3 & "/") > 0 And folderarray(L).Length = folderarray(L).Replace("/", "").Length + 3) Then
                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes.add(ReplaceFileChars(folderarray(L).Replace(mappe3 & "/", "")))
                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes.Item(deltaL3).Tag = folderarray(L)
                                            mappe4 = folderarray(L)
                                            deltaL4 = 0
                                            For m = 0 To folderarray.Count - 1
                                                If (InStr(folderarray(m), mappe4 & "/") > 0 And folderarray(m).Length = folderarray(m).Replace("/", "").Length + 4) Then
                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes.add(ReplaceFileChars(folderarray(m).Replace(mappe4 & "/", "")))
                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes.Item(deltaL4).Tag = folderarray(m)
                                                    mappe5 = folderarray(m)
                                                    deltaL5 = 0
                                                    For n = 0 To folderarray.Count - 1
                                                        If (InStr(folderarray(n), mappe5 & "/") > 0 And folderarray(n).Length = folderarray(n).Replace("/", "").Length + 5) Then
                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes.add(ReplaceFileChars(folderarray(n).Replace(mappe5 & "/", "")))
                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes.Item(deltaL5).Tag = folderarray(n)
                                                            mappe6 = folderarray(n)
                                                            deltaL6 = 0
                                                            For o = 0 To folderarray.Count - 1
                                                                If (InStr(folderarray(o), mappe6 & "/") > 0 And folderarray(o).Length = folderarray(o).Replace("/", "").Length + 6) Then
                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes.add(ReplaceFileChars(folderarray(o).Replace(mappe6 & "/", "")))
                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes.Item(deltaL6).Tag = folderarray(o)
                                                                    mappe7 = folderarray(o)
                                                                    deltaL7 = 0
                                                                    For p = 0 To folderarray.Count - 1
                                                                        If (InStr(folderarray(p), mappe7 & "/") > 0 And folderarray(p).Length = folderarray(p).Replace("/", "").Length + 7) Then
                                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes.add(ReplaceFileChars(folderarray(p).Replace(mappe7 & "/", "")))
                                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes.Item(deltaL7).Tag = folderarray(p)
                                                                            mappe8 = folderarray(p)
                                                                            deltaL8 = 0
                                                                            For q = 0 To folderarray.Count - 1
                                                                                If (InStr(folderarray(q), mappe8 & "/") > 0 And folderarray(q).Length = folderarray(q).Replace("/", "").Length + 8) Then
                                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes.add(ReplaceFileChars(folderarray(q).Replace(mappe8 & "/", "")))
                                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes.Item(deltaL8).Tag = folderarray(q)
                                                                                    mappe9 = folderarray(q)
                                                                                    deltaL9 = 0
                                                                                    For r = 0 To folderarray.Count - 1
                                                                                        If (InStr(folderarray(r), mappe9 & "/") > 0 And folderarray(r).Length = folderarray(r).Replace("/", "").Length + 9) Then
                                                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes(deltaL8).Nodes.add(ReplaceFileChars(folderarray(r).Replace(mappe9 & "/", "")))
                                                                                            noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes(deltaL8).Nodes.Item(deltaL9).Tag = folderarray(r)
                                                                                            mappe10 = folderarray(r)
                                                                                            deltaL10 = 0
                                                                                            For s = 0 To folderarray.Count - 1
                                                                                                If (InStr(folderarray(s), mappe10 & "/") > 0 And folderarray(s).Length = folderarray(s).Replace("/", "").Length + 10) Then
                                                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes(deltaL8).Nodes(deltaL9).Nodes.add(ReplaceFileChars(folderarray(s).Replace(mappe10 & "/", "")))
                                                                                                    noder.Nodes(deltaL1).Nodes(deltaL2).Nodes(deltaL3).Nodes(deltaL4).Nodes(deltaL5).Nodes(deltaL6).Nodes(deltaL7).Nodes(deltaL8).Nodes(deltaL9).Nodes.Item(deltaL10).Tag = folderarray(s)
                                                                                                    Dim mappe11 As String = folderarray(s)
                                                                                                    deltaL10 += 1

                                                                                                End If
                                                                                            Next
                                                                                            deltaL9 += 1
                                                                                        End If
                                                                                    Next
                                                                                    deltaL8 += 1
                                                                                End If
                                                                            Next
                                                                            deltaL7 += 1

                                                                        End If
                                                                    Next
                                                                    deltaL6 += 1

                                                                End If
                                                            Next
                                                            deltaL5 += 1

                                                        End If
                                                    Next
                                                    deltaL4 += 1

                                                End If
                                            Next
                                            deltaL3 += 1

                                        End If
                                    Next
                                    deltaL2 += 1

                                End If
                            Next
                            deltaL1 += 1

                        End If
                    Next


                End If


            Next

            ' The returned string is the list as first collected, before sorting, and it still
            ' carries the { prefixes. Only the tree uses the sorted copy with the braces removed.
            Return List_folder_online_string
        Catch ex As Exception
            ' On any error the whole tree is cleared, including nodes added before the failure,
            ' and the message is shown. The function then returns Nothing.
            listfolder_treenode.Nodes.Clear()
            MsgBox(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Flytter email til slettet post mappen
    ''' </summary>
    Public Sub Move_email_to_deleteFolder(old_Loc As String)
        If Nyheder.UlastEmail.Enabled = True Then
            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            ' Only the login name is lowercased here; the server part keeps its configured case.
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
            Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
            Dim deleteFolder As String

            Try
                mailbox = resource.Mailbox

            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            ' deleteFolder is the Deleted Items URL as text, with spaces turned into %20 and the
            ' UTF-8 escapes of æ, ø and å turned back into letters.
            deleteFolder = mailbox.DeletedItems.ToString.Replace(" ", "%20").Replace("%C3%B8", "ø").Replace("%C3%98", "Ø").Replace("%C3%85", "Å").Replace("%C3%A5", "å").Replace("%C3%A6", "æ").Replace("%C3%86", "Æ")


            ' filenavn is the last path segment including its leading slash. For
            ' .../Indbakke/Mail.EML, InStrRev returns the 1-based position of the last slash, and
            ' Substring(start - 1) starts at that slash, giving /Mail.EML.
            Dim start As Integer = InStrRev(old_Loc, "/")
            Dim filenavn As String = old_Loc.Substring(start - 1, old_Loc.Length - start + 1)

            Try

                Try
                    ' An item already inside the deleted-items folder is deleted for good;
                    ' anything else is moved there under its own name. The prefix test is
                    ' case-sensitive, and it throws when old_Loc is shorter than deleteFolder,
                    ' which sends control to the Catch that tries the move.
                    If old_Loc.Substring(0, deleteFolder.Length) = deleteFolder Then
                        resource.Delete(old_Loc)
                    Else
                        resource.Move(old_Loc, deleteFolder & filenavn, False, True)
                    End If
                Catch ex As Exception
                    ' Any failure of the first attempt, including a failed Delete, is retried as a
                    ' move. An error on this retry is swallowed without a message.
                    Try
                        resource.Move(old_Loc, deleteFolder & filenavn, False, True)
                    Catch exw As Exception

                    End Try

                End Try
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Flytter email fra en mappe til en anden
    ''' </summary>
    Public Sub Move_email(old_Loc As String, new_loc As String)
        If Nyheder.UlastEmail.Enabled = True Then
            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            ' No UserMailbox is set, because the source and the target are both passed as full
            ' URLs.
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)

            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


            Dim Dol As Integer = 0

            Dol = InStrRev(old_Loc, "/")
            ' filenavn keeps its leading slash, so new_loc is a folder path relative to the
            ' mailbox without a trailing slash. For new_loc Indbakke/Kunder and an item ending in
            ' /Mail.EML, the target ends in /Indbakke/Kunder/Mail.EML.
            Dim filenavn As String = old_Loc.Substring(Dol - 1, old_Loc.Length - Dol + 1)

            Try
                ' Unlike Move_email_to_deleteFolder, the login name keeps its original case in the
                ' target URL.
                resource.Move(old_Loc, ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/" & new_loc & filenavn, False, True)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Lister alt det som der findes i den aktive mappe
    ''' </summary>
    Public Sub viewfolder(Sti As String, Optional start As Integer = 0, Optional slut As Integer = 20)
        ' Everything in this routine depends on UlastEmail being enabled; otherwise the grid and
        ' the progress bar are left untouched.
        If Nyheder.UlastEmail.Enabled = True Then
            Try
                ' Asks Module3.DeleteFilesInDir to clear the emails cache folder before a new
                ' listing. Any error, such as a missing folder, is ignored.
                Module3.DeleteFilesInDir(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails" & "\")
            Catch

            End Try

            ' The attachment watcher is switched off while the list is rebuilt and switched back
            ' on further down, once the cache folders exist again.
            Nyheder.FileSystemWatcher1.EnableRaisingEvents = False
            Nyheder.Email_ProgressBar.Value = 0
            Nyheder.Email_ProgressBar.Visible = True
            Nyheder.EmailDGV.DataSource = Nothing
            Nyheder.EmailDGV.Refresh()

            Nyheder.Cursor = Cursors.WaitCursor
            Nyheder.Nav_email.Visible = True
            Nyheder.Nav_email.BringToFront()
            ' A negative start is set to 0.
            If start < 0 Then
                start = 0
            End If
            ' slut is raised to the page size shown in ComboBox3 when it is smaller. The
            ' comparison and the assignment convert that text to a number, so non-numeric text
            ' throws here, outside any Try. With start 40, slut 20 and ComboBox3 showing 50, the
            ' range requested is 40-50.
            If slut < Nyheder.ComboBox3.Text Then
                slut = Nyheder.ComboBox3.Text
            End If

            If Nyheder.UlastEmail.Enabled = True Then

                ' A request for Inbox is redirected to Indbakke when the first node of
                ' EmailTreeview shows Indbakke.
                If Sti = "Inbox" And Nyheder.EmailTreeview.Nodes(0).Text = "Indbakke" Then
                    Sti = "Indbakke"
                End If

                ' Rows from the previous listing are removed before the search, so the grid shows
                ' one slice of one folder at a time.
                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Clear()
                Nyheder.Email_ProgressBar.Value += 10
                Try

                    Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
                    Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)

                    ' Here UserMailbox includes the folder and is lowercased as a whole, server
                    ' part included.
                    Session.UserMailbox = (ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/" & Sti).ToLower

                    Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


                    ' ###################################################################################################################################

                    Dim mailbox As New Independentsoft.Webdav.Exchange.Mailbox
                    Try
                        mailbox = resource.Mailbox
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try

                    Dim properties As Independentsoft.Webdav.Exchange.PropertyName()
                    ' Eleven slots, indices 0 to 10. The loop below reads them by index: 0 content
                    ' class, 1 subject, 2 date received, 3 read, 4 sender name, 5, 8 and 9 custom
                    ' tags, 6 attachment flag, 7 message flag, 10 display-to.
                    properties = New Independentsoft.Webdav.Exchange.PropertyName(10) {}
                    properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                    properties(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
                    properties(2) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived
                    properties(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read
                    properties(4) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.FromName
                    properties(5) = New Independentsoft.Webdav.Exchange.PropertyName("x10810003", "http://schemas.microsoft.com/mapi/proptag/")
                    properties(6) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.HasAttachment
                    properties(7) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag

                    properties(8) = New PropertyName("0x81B10040", "http://schemas.microsoft.com/mapi/proptag/")
                    properties(9) = New PropertyName("0x81AB0040", "http://schemas.microsoft.com/mapi/proptag/")
                    properties(10) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.DisplayTo

                    Dim properties1(0) As Independentsoft.Webdav.Exchange.PropertyName
                    properties1(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                    Dim select_folder = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
                    Dim select_2 = New Independentsoft.Webdav.Exchange.Sql.Select(properties1)
                    ' The FROM path is the mailbox root plus the relative folder in Sti.
                    Dim from_folder = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Root & "/" & Sti)

                    Dim where_folder = New Independentsoft.Webdav.Exchange.Sql.Where()
                    Nyheder.Email_ProgressBar.Value += 10
                    ' Newest first by received date, so the row range below takes the most recent
                    ' items.
                    Dim order_folder As Independentsoft.Webdav.Exchange.Sql.OrderBy = New Independentsoft.Webdav.Exchange.Sql.OrderBy(Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived, Independentsoft.Webdav.Exchange.Sql.Order.Desc)
                    Dim range_folder = New Independentsoft.Webdav.Exchange.RowRange()

                    ' The RowRange text start-slut selects that slice of the ordered results, for
                    ' example 0-20 for the first page. Both bounds are also shown in Startmail,
                    ' Slutmail and Viser_email.
                    range_folder.AddRange(start & "-" & slut)
                    Dim range_1 = New Independentsoft.Webdav.Exchange.RowRange()
                    range_1.AddRange("0-100000")
                    Nyheder.Startmail.Text = start
                    Nyheder.Slutmail.Text = slut
                    Dim query_folder As Independentsoft.Webdav.Exchange.Sql.SqlQuery = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_folder, from_folder, where_folder, order_folder)
                    Dim result_folder As Independentsoft.Webdav.Exchange.MultiStatus = resource.Search(query_folder, range_folder)
                    Nyheder.Email_ProgressBar.Value += 10
                    Dim searchResult_folder = New Independentsoft.Webdav.Exchange.SearchResult(result_folder, properties)
                    Dim results_folder As SearchResultRecord() = searchResult_folder.Record

                    Nyheder.Viser_email.Text = start & " - " & slut
                    Nyheder.Email_ProgressBar.Value += 10
                    ' Four steps of 10 have been taken before this line, and the bar then rises by
                    ' one per record and by two more steps of 10. The maximum of record count plus
                    ' 70 leaves room for all of them: with 20 records the maximum is 90 and the
                    ' bar ends at 80.
                    Nyheder.Email_ProgressBar.Maximum = results_folder.Length + 70
                    Dim m As Integer
                    For m = 0 To results_folder.Length - 1
                        Dim urlhref As String = results_folder(m).Address
                        Dim props As Independentsoft.Webdav.Exchange.Property() = results_folder(m).Property
                        Dim Vedha As Boolean = False
                        ' A missing or non-Boolean attachment value counts as no attachment.
                        Try
                            Vedha = CBool(props(6).Value)
                        Catch
                            Vedha = False
                        End Try

                        Dim read As String = ""
                        ' The read value becomes the text True or False. Any value that converts
                        ' to a nonzero number gives True; 0 or a value that cannot be converted
                        ' gives False.
                        Try

                            If CDbl(props(3).Value) = 0.0 Then
                                read = "False"
                            Else
                                read = "True"
                            End If

                        Catch
                            read = "False"
                        End Try

                        Try

                            Dim ItemType As String = ""
                            ' Maps the content class to a display type: Kalender, Email, Arkiv,
                            ' Kontakt, Opgave or Note. Any other class leaves the type empty. The
                            ' class strings are distinct, so at most one of these Ifs applies. OEM
                            ' later caches only rows whose type is Email.
                            If props(0).Value = "urn:content-classes:calendarmessage" Then
                                ItemType = "Kalender"
                            End If
                            If props(0).Value = "urn:content-classes:dsn" Then
                                ItemType = "Email"
                            End If
                            If props(0).Value = "urn:content-classes:message" Then
                                ItemType = "Email"
                            End If

                            If props(0).Value = "urn:kvsplc-com:cc:vault:pending" Then
                                ItemType = "Arkiv"
                            End If
                            If props(0).Value = "urn:kvsplc-com:cc:vault:shortcut" Then
                                ItemType = "Arkiv"
                            End If
                            If props(0).Value = "urn:content-classes:person" Then
                                ItemType = "Kontakt"
                            End If
                            If props(0).Value = "urn:content-classes:appointment" Then
                                ItemType = "Kalender"
                            End If
                            If props(0).Value = "urn:content-classes:task" Then
                                ItemType = "Opgave"
                            End If
                            If props(0).Value = "urn:content-classes:note" Then
                                ItemType = "Note"
                            End If

                            ' The conversion to Date happens inside the Try, so an item without a
                            ' parsable received date is skipped and gets no row.
                            Dim dato As Date = props(2).Value
                            ' Dato holds the date as reformatted by DatoHelper.datotodate. DatoTid
                            ' below appends the short time with its colons removed, so 09:05 adds
                            ' 0905.
                            Dim dato1 As String = DatoHelper.datotodate(dato.ToShortDateString)
                            Dim tid As String = dato.ToShortTimeString
                            ' And binds tighter than Or, so a row is added when any of four groups
                            ' holds. The first is a sender name that is present, with a subject
                            ' that is neither the junk-rule text nor contains the second fixed
                            ' marker text. The others are a Note with a subject, a Kalender item
                            ' with a subject, or a Kalender item with a sender. An item with both
                            ' an empty sender and an empty subject is never listed.
                            If props(4).Value.ToString <> ("") And props(1).Value.ToString <> ("Junk E-mail Rule") And InStr(props(1).Value.ToString, "Outlook Message Manager (") = 0 Or ItemType = "Note" And props(1).Value.ToString <> "" Or ItemType = "Kalender" And props(1).Value.ToString <> "" Or ItemType = "Kalender" And props(4).Value.ToString <> "" Then
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Add()
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Dato") = dato1
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Tid") = tid
                                ' In folders whose path contains sendt or sent, the Navn column
                                ' shows the recipients from slot 10 instead of the sender.
                                If InStr(Sti.ToLower, "sendt") > 0 OrElse InStr(Sti.ToLower, "sent") > 0 Then
                                    Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = props(10).Value
                                Else
                                    Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = props(4).Value
                                End If
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Overskrift") = props(1).Value
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("FullEmail_adress") = urlhref

                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Type") = ItemType
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Vedhaftninger") = Vedha
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("DatoTid") = dato1 & tid.Replace(":", "")
                                ' Replied_forwared receives the raw value of the custom tag in
                                ' slot 5, Set1 the read text worked out above and Flag the message
                                ' flag.
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Replied_forwared") = props(5).Value
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Set1") = read
                                Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Flag") = props(7).Value

                            End If

                        Catch ex As Exception


                        End Try
                        ' The bar advances once per record, whether or not the record produced a
                        ' row.
                        Nyheder.Email_ProgressBar.Value += 1
                        Nyheder.Email_ProgressBar.Refresh()
                    Next
                    Nyheder.Email_ProgressBar.Value += 10
                    ' The grid is bound only after all rows are in the table.
                    Nyheder.EmailDGV.DataSource = Nyheder.ds_Nyheder.Tables("Nyheder1")

                    ' The cache folder and its attach subfolder are recreated before the watcher
                    ' is pointed at attach, because FileSystemWatcher.Path must name an existing
                    ' directory.
                    System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails" & "\")
                    System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")
                    Nyheder.FileSystemWatcher1.Path = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach"
                    Nyheder.FileSystemWatcher1.EnableRaisingEvents = True
                    Try
                        ' Makes the bmp cell of the first displayed row current. A failure, for
                        ' example when the grid has no rows, is ignored.
                        Dim Firs As Integer = Nyheder.EmailDGV.FirstDisplayedCell.RowIndex
                        Nyheder.EmailDGV.CurrentCell = Nyheder.EmailDGV.Rows(Firs).Cells("bmp")
                    Catch ex As Exception

                    End Try
                    Nyheder.webbrowserudfyld(0)
                    ' OEM runs on its own thread, which then starts one thread per email row. A
                    ' newly created Thread is never alive before Start, so the IsAlive test always
                    ' passes.
                    Dim Opening_message_t As New System.Threading.Thread(AddressOf OEM)

                    If Not Opening_message_t.IsAlive Then
                        Opening_message_t.Name = "OEM"
                        Opening_message_t.Start()
                    End If
                    Nyheder.Email_ProgressBar.Value += 10
                    Dim g As Integer
                    ' Every data column is renamed after its header and hidden. One image column
                    ' named bmp, nearly as wide as the grid, is then appended, and
                    ' Make_bmp_nyheder(-1) is called once that column exists.
                    For g = 0 To Nyheder.EmailDGV.Columns.Count - 1
                        Nyheder.EmailDGV.Columns(g).Name = Nyheder.EmailDGV.Columns(g).HeaderText
                        Nyheder.EmailDGV.Columns(g).Visible = False

                    Next
                    Dim bmpColumn As New DataGridViewImageColumn()
                    Nyheder.EmailDGV.Columns.Add(bmpColumn)
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Width = Nyheder.EmailDGV.Width - 20
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Name = "bmp"
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).HeaderText = ""
                    Nyheder.Make_bmp_nyheder(-1)


                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' The progress bar and the cursor are reset whether the listing succeeded or
                ' failed. The exception is a failed Mailbox lookup, which leaves by Exit Sub
                ' before this point with the watcher still off.
                Nyheder.Email_ProgressBar.Visible = False
                Nyheder.Cursor = Cursors.Default
                Nyheder.EmailDGV.Refresh()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Walks the Nyheder1 table and, for each row of type Email, creates a cache folder and starts
    ''' a separate thread running Opret_email_mappe. The thread name carries that thread's input,
    ''' because Opret_email_mappe reads its item from Thread.CurrentThread.Name. Any exception stops
    ''' the walk silently.
    ''' </summary>
    Public Sub OEM()
        Try
            Dim y As Integer = 0
            For y = 0 To Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1
                If Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(y).Item("Type").ToString = "Email" Then
                    Dim t As New Threading.Thread(AddressOf Opret_email_mappe)
                    ' The name is the item URL, then Chr(255), then the row index. For row 3 with
                    ' a URL ending in /Mail.EML, the name is that URL, Chr(255) and 3.
                    Dim threadName As String = Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(y).Item("FullEmail_adress").ToString & Chr(255) & y
                    ' The cache folder name is the text after the last slash of the URL with
                    ' colons removed, for example Mail.EML. Opret_email_mappe, viewmessage and
                    ' Email_Forward derive the same name from the URL, so a change to this rule
                    ' must be made in all of them.
                    Dim email_no_id As String = Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(y).Item("FullEmail_adress").ToString

                    '##################################################################################
                    'Lav undermapper til attachments
                    '###################################################################################
                    System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & email_no_id.Substring(InStrRev(email_no_id, "/"), email_no_id.Length - InStrRev(email_no_id, "/")).Replace(":", "") & "\")

                    '#############################################################################################
                    If Not t.IsAlive Then
                        ' One thread is started per Email row with no limit, so a page of 20
                        ' emails starts 20 downloads at once.
                        t.Name = threadName
                        t.Start()
                    End If


                End If
            Next




        Catch ex As Exception

        End Try

    End Sub

    Public Sub Opret_email_mappe()
        ' tid(0) is the item URL and tid(1) the grid row index, as packed into the thread name by
        ' OEM. On a thread without such a name, Name is Nothing and Split throws.
        Dim tid As String() = System.Threading.Thread.CurrentThread.Name.Split(Chr(255))
        ' mappestring is the last URL segment, the same cache folder name that OEM created.
        Dim mappestring As String = tid(0).Substring(InStrRev(tid(0), "/"), tid(0).Length - InStrRev(tid(0), "/"))
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
        ' If the mailbox cannot be resolved, the thread ends without caching anything.
        Try
            mailbox = resource.Mailbox
        Catch ex As Exception
            Exit Sub
        End Try

        Dim Message1 As Independentsoft.Webdav.Exchange.ContentClass.Message = resource.GetMessage(tid(0))
        Dim Attach As Independentsoft.Webdav.Exchange.Attachment()

        Dim att1 As String = ""
        Try

            ' Each attachment is streamed into the message's cache folder in chunks of 2049 bytes,
            ' since T(2048) has indices 0 to 2048, until Read returns 0. An exception stops the
            ' loop, and the files already written stay in place.
            Attach = resource.GetAttachment(tid(0))
            Dim i3 As Integer = 0

            For i3 = 0 To Attach.Count - 1
                Dim urlhref As String = Attach(i3).Address
                Dim filename As String = Attach(i3).FileName

                ' A missing FileName falls back to the last segment of the attachment URL.
                ' Path.GetFileName then strips any directory part, so a name such as sub\a.pdf is
                ' written as a.pdf inside the cache folder.
                If filename Is Nothing Then
                    filename = urlhref.Substring(urlhref.LastIndexOf("/") + 1)
                End If
                filename = Path.GetFileName(filename)

                ' FileMode.Create overwrites an existing file, so of two attachments with the same
                ' name only the last one is kept.
                Using filestream As New System.IO.FileStream(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & mappestring.Replace(":", "") & "\" & filename, IO.FileMode.Create)
                Using urlstream As System.IO.Stream = resource.GetInputStream(Attach(i3).Address)
                Dim T(2048) As Byte
                Dim U As Integer = urlstream.Read(T, 0, T.Length)

                Do Until U <= 0
                    filestream.Write(T, 0, U)
                    U = urlstream.Read(T, 0, T.Length)
                Loop

                filestream.Close()
                urlstream.Close()
                End Using
                End Using
                ' att1 grows by filename|cid:ContentID| for each attachment. One inline image and
                ' one plain file give logo.png|cid:img01|report.pdf|cid:|.
                att1 = att1 & filename & "|cid:" & Attach(i3).ContentID & "|"
            Next
        Catch

        End Try


        ' Split on | gives file names at even indices and cid: values at odd ones, plus one empty
        ' last element from the trailing |. Stepping by 2 up to Count - 2 visits every pair: with
        ' two attachments the array has five entries and m takes 0 and 2.
        Dim documentarray() As String = att1.Split("|")
        If documentarray.Count >= 2 Then
            Dim m As Integer = 0
            For m = 0 To documentarray.Count - 2 Step 2
                ' An attachment counts as inline when the HTML contains src="cid:" followed by its
                ' file name, or src=" followed by its cid: value. Both forms are then pointed at
                ' the file name inside the Upload folder, not this cache folder. viewmessage
                ' copies the cached files into Upload before it shows the body.
                If InStr(Message1.HtmlDescription, "src=" & Chr(34) & "cid:" & (documentarray(m)) & Chr(34) & "") > 0 Or InStr(Message1.HtmlDescription, "src=" & Chr(34) & "" & (documentarray(m + 1)) & Chr(34) & "") > 0 Then
                    Message1.HtmlDescription = Message1.HtmlDescription.Replace("src=" & Chr(34) & "" & (documentarray(m + 1)) & Chr(34) & "", "src=" & Chr(34) & DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & documentarray(m) & Chr(34) & "")

                    Message1.HtmlDescription = Message1.HtmlDescription.Replace("src=" & Chr(34) & "cid:" & (documentarray(m)) & Chr(34) & "", "src=" & Chr(34) & DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & documentarray(m) & Chr(34) & "")
                    documentarray(m) = ""
                    documentarray(m + 1) = ""
                Else
                    ' A non-inline attachment is signalled by an empty marker file named after the
                    ' row index, with the .AttachFile extension, in the attach folder that
                    ' FileSystemWatcher1 watches; row 3 gives 3.AttachFile. The Exists check makes
                    ' several such attachments create the file only once.
                    Try
                        If IO.File.Exists(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\" & tid(1) & ".AttachFile") = False Then
                            Using ss As FileStream = IO.File.Create(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\" & tid(1) & ".AttachFile")
                            End Using
                        End If


                    Catch
                    End Try


                End If

            Next
        End If
        ' doc.txt holds the prepared HTML body and doc.txt1 a header line.
        Dim file1 As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & mappestring.Replace(":", "") & "\doc.txt"
        Try

            ' Both cache files are written only when the HTML body is not empty; for a string,
            ' Visual Basic treats Nothing and "" as equal in this comparison. A message without an
            ' HTML body gets no cache files, and viewmessage falls back to the server for it.
            If Message1.HtmlDescription <> Nothing Then

                If IO.File.Exists(file1) = False Then
                    Using ss As FileStream = IO.File.Create(file1)
                    End Using
                End If
                If IO.File.Exists(file1 & "1") = False Then
                    Using ss As FileStream = IO.File.Create(file1 & "1")
                    End Using
                End If

                If IO.File.Exists(file1) = True Then
                    Dim sw As New StreamWriter(file1)

                    ' Every <A and <a gets target='_newwindow', the same rewrite viewmessage
                    ' applies when it loads a message from the server.
                    sw.Write(Message1.HtmlDescription.Replace("<A", "<A target='_newwindow' ").Replace("<a", "<a target='_newwindow' "))

                    sw.Close()
                End If

                If IO.File.Exists(file1 & "1") = True Then
                    Dim sw As New StreamWriter(file1 & "1")
                    ' The header line has six fields split by Chr(255): subject, sender text with
                    ' name and address, display-to, date received, item URL and read flag.
                    ' viewmessage reads them back by these indices, and Mark_as_read and
                    ' Mark_as_unread replace only the last one.
                    Dim xi As String = Message1.Subject & Chr(255) & "Afsender: " & Message1.FromName & " (" & Message1.FromEmail & ") " & Chr(255) & Message1.DisplayTo & Chr(255) & Message1.DateReceived & Chr(255) & tid(0) & Chr(255) & Message1.Read

                    sw.Write(xi)
                    sw.Close()
                End If


            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Viser beskeden valgte
    ''' </summary>
    Public Sub viewmessage(header As String)
        ' Empties the Upload folder first. The cached files of the message are copied into it
        ' below, and File.Copy without the overwrite argument throws when the target already
        ' exists.
        Try
            Module3.DeleteFilesInDir(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
        Catch

        End Try

        Try
            IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
        Catch ex As Exception
        End Try
        Try
            Nyheder.ListViewFiler.Items.Clear()
        Catch ex As Exception
        End Try
        Nyheder.Last.Checked = False
        Nyheder.KalenderPanel.Visible = False
        Nyheder.Panelsvar.Visible = True

        Dim body1 As String = ""

        Try
            ' header1 is the cache folder name, the text after the last slash of the item URL,
            ' matching the name OEM used.
            Dim header1 As String = header.Substring(InStrRev(header, "/"), header.Length - InStrRev(header, "/"))

            Dim file As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & header1.Replace(":", "") & "\doc.txt"

            ' When doc.txt is missing, StreamReader throws and the Catch sends control to the
            ' server path below. This is the switch between the cache and the server.
            Dim sr As New StreamReader(file)
            body1 = sr.ReadToEnd
            sr.Close()

            If IO.File.Exists(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & header1.Replace(":", "") & "\doc.txt") Then
                Dim folder As DirectoryInfo = New DirectoryInfo(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & header1.Replace(":", ""))
                Dim files() As System.IO.FileInfo

                files = folder.GetFiles("*.*")
                Nyheder.EmailListView.Items.Clear()
                Nyheder.EmailListView.Visible = False
                Nyheder.VedhaftLabel.Visible = False

                Dim file2 As System.IO.FileInfo
                For Each file2 In files
                    Dim File_location_folder As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & header1.Replace(":", "") & "\" & file2.Name
                    Dim File_location_folder_Upload As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & file2.Name

                    If IO.File.Exists(File_location_folder) = True Then
                        ' Every file in the cache folder, doc.txt and doc.txt1 included, is copied
                        ' to Upload, where the rewritten src paths of inline images point.
                        IO.File.Copy(File_location_folder, File_location_folder_Upload)


                        ' A file is listed as an attachment unless it is one of the two cache
                        ' files or its Upload path already appears in the body; the second test
                        ' keeps inline images out of the list.
                        If file2.Name <> "doc.txt" And file2.Name <> "doc.txt1" And InStr(body1, File_location_folder_Upload) = 0 Then


                            ' type is the text after the last dot, so report.pdf gives pdf. A name
                            ' without a dot gives the whole name, since LastIndexOf returns -1.
                            Dim type As String = File_location_folder_Upload.Substring(File_location_folder_Upload.LastIndexOf(".") + 1, File_location_folder_Upload.Length - File_location_folder_Upload.LastIndexOf(".") - 1)


                            ' One icon per file is appended to imageListSmall, and the list item
                            ' uses the index of the icon just added. Only the server path below
                            ' clears the image list.
                            Nyheder.imageListSmall.Images.Add(IconHandler.IconFromExtension(type, IconSize.Small).ToBitmap)

                            Nyheder.EmailListView.Items.Add(file2.Name, Nyheder.imageListSmall.Images.Count - 1)
                            Nyheder.EmailListView.Visible = True
                            Nyheder.VedhaftLabel.Visible = True


                        End If


                    End If

                Next

                Dim body As String = body1
                ' While the search panel is visible, the body is first passed through
                ' Webbrowserview.Make_sogeord_red.
                If Nyheder.GroupPanelsog.Visible = True Then
                    body = Webbrowserview.Make_sogeord_red(body, body)
                End If
                Nyheder.WebBrowser1.DocumentText = body
                Dim area0 As String = file & "1"
                Dim sr0 As New StreamReader(area0)
                ' The header fields are read by index: 0 subject, 1 sender text, 2 recipients, 3
                ' received date and 4 item URL.
                Dim body10() As String = sr0.ReadToEnd.Split(Chr(255))
                Nyheder.EmneLabel.Text = body10(0)
                Nyheder.FraLabel.Text = body10(1) & " modtaget: " & body10(3)
                Nyheder.TilLabel.Text = "Til: " & body10(2)
                Nyheder.Email_Address.Text = body10(4)

                ' Field 5 is the read flag written as True or False. CBool throws on other text,
                ' which leads to the Catch and so to the server path, even though the browser was
                ' already filled.
                If CBool(body10(5)) = False Then
                    Nyheder.Last.Checked = False
                    Nyheder.Last.Visible = True
                Else
                    Nyheder.Last.Visible = False
                End If
                sr0.Close()
                ' A cache hit ends the routine here, so the server code below runs only on a miss
                ' or an error.
                Exit Sub
            End If


        Catch ex As Exception

        End Try

        ' Server path: the message is fetched again, and its attachments are downloaded straight
        ' into Upload by Get_att.
        Nyheder.Cursor = Cursors.AppStarting

        Nyheder.EmailTop.Visible = True
        Nyheder.Panelsvar.Visible = True

        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower

        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
        Try
            mailbox = resource.Mailbox
        Catch ex As Exception
            MsgBox(ex.Message & " Prøv igen")
            Exit Sub
        End Try


        Try

            Dim Message As Independentsoft.Webdav.Exchange.ContentClass.Message
            Message = resource.GetMessage(header)
            Nyheder.Foretruknebox.Visible = False
            If Message.Read = True Then
                Nyheder.Last.Visible = False
                Nyheder.Last.Checked = False
            Else
                Nyheder.Last.Visible = True
            End If
            Dim att As String = ""
            Dim att_array() As String = att.Split("|")

            ' Get_att downloads all attachments into Upload and returns name|cid:id pairs joined
            ' by |, with the final separator trimmed when it finishes normally.
            att_array = Get_att(header).split("|")
            Dim i3 As Integer = 0
            Nyheder.EmailListView.Items.Clear()
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.imageListSmall.Images.Clear()
            Nyheder.EmailListView.SmallImageList = Nyheder.imageListSmall
            ' Pairs are read at even indices. Two attachments split into four entries, so i3 takes
            ' 0 and 2. An empty result gives one entry, and the loop is skipped.
            If att_array.Count >= 2 Then
                For i3 = 0 To att_array.Count - 1 Step 2

                    ' Same inline rule as in Opret_email_mappe: src="cid:name" or src="cid:id" is
                    ' pointed at the file in Upload, and the pair is blanked so it is not listed.
                    If InStr(Message.HtmlDescription, "src=" & Chr(34) & "cid:" & (att_array(i3)) & Chr(34) & "") > 0 Or InStr(Message.HtmlDescription, "src=" & Chr(34) & "" & (att_array(i3 + 1)) & Chr(34) & "") > 0 Then
                        Message.HtmlDescription = Message.HtmlDescription.Replace("src=" & Chr(34) & "" & (att_array(i3 + 1)) & Chr(34) & "", "src=" & Chr(34) & DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & att_array(i3) & Chr(34) & "")

                        Message.HtmlDescription = Message.HtmlDescription.Replace("src=" & Chr(34) & "cid:" & (att_array(i3)) & Chr(34) & "", "src=" & Chr(34) & DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & att_array(i3) & Chr(34) & "")
                        att_array(i3) = ""
                        att_array(i3 + 1) = ""
                    Else
                        Dim type As String = att_array(i3).Substring(att_array(i3).LastIndexOf(".") + 1, att_array(i3).Length - att_array(i3).LastIndexOf(".") - 1)
                        Nyheder.imageListSmall.Images.Add(IconHandler.IconFromExtension(type, IconSize.Small).ToBitmap)

                        Nyheder.EmailListView.Items.Add(att_array(i3), Nyheder.imageListSmall.Images.Count - 1)
                        Nyheder.EmailListView.Visible = True
                        Nyheder.VedhaftLabel.Visible = True
                    End If


                Next
            End If


            Nyheder.EmneLabel.Text = Message.Subject
            Nyheder.FraLabel.Text = "Afsender: " & Message.FromName & " (" & Message.FromEmail & ") "
            Nyheder.TilLabel.Text = "Til: " & Message.DisplayTo
            Nyheder.Email_Address.Text = header
            If Message.Read = False Then
                Nyheder.Last.Checked = False
                Nyheder.Last.Visible = True
            Else
                Nyheder.Last.Visible = False
            End If
            ' A Nothing body is turned into an empty string before Replace is called on it.
            If Message.HtmlDescription = Nothing Then
                Message.HtmlDescription = ""
            End If
            ' Links get the same target='_newwindow' rewrite as the cached doc.txt.
            Dim body = Message.HtmlDescription.Replace("<A", "<A target='_newwindow' ").Replace("<a", "<a target='_newwindow' ")
            If Nyheder.GroupPanelsog.Visible = True Then
                body = Webbrowserview.Make_sogeord_red(body, body)
            End If
            Nyheder.WebBrowser1.DocumentText = body

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        ' webbrowserbusy is reset to 0 on this path only; a cache hit exits before it.
        Nyheder.webbrowserbusy = 0

        Nyheder.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Henter alle vedhæftede filer
    ''' </summary>
    Public Function Get_att(eml As String)
        Dim att As String = ""

        Try
            IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\")
        Catch ex As Exception
        End Try

        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)

        ' No UserMailbox is set; eml is passed as a full URL.
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

        ' The URL is partly unescaped before the attachment request. %25 comes first, so %2520
        ' becomes %20 and is then turned into a space by the third step.
        eml = eml.Replace("%25", "%")
        eml = eml.Replace("%23", "#")
        eml = eml.Replace("%20", " ")
        Dim headerfile As String = eml
        Try
            Dim Attachments As Independentsoft.Webdav.Exchange.Attachment() = resource.GetAttachment(headerfile)
            Dim i3 As Integer = 0
            For i3 = 0 To Attachments.Count - 1


                Dim urlhref As String = Attachments(i3).Address
                Dim filename As String = Attachments(i3).FileName

                If filename Is Nothing Then
                    filename = urlhref.Substring(urlhref.LastIndexOf("/") + 1)
                End If
                filename = Path.GetFileName(filename)

                ' Files go straight into Upload, not into a per-message folder, so an attachment
                ' with the same name as an earlier file replaces it.
                Dim filestream As New System.IO.FileStream(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & filename, IO.FileMode.Create)
                Dim urlstream As System.IO.Stream = resource.GetInputStream(Attachments(i3).Address)
                Dim T(2048) As Byte
                Dim U As Integer = urlstream.Read(T, 0, T.Length)

                Do Until U <= 0
                    filestream.Write(T, 0, U)
                    U = urlstream.Read(T, 0, T.Length)
                Loop

                filestream.Close()
                urlstream.Close()
                ' The same name|cid:id| pairing as in Opret_email_mappe.
                att = att & filename & "|cid:" & Attachments(i3).ContentID & "|"
            Next
            ' On a normal finish the trailing | is cut off. If an exception stops the loop, the
            ' pairs gathered so far are returned with their trailing | still present.
            If att.Length > 1 Then
                att = att.Substring(0, att.Length - 1)
            End If


        Catch

        End Try


        Return att
    End Function

    ''' <summary>
    ''' Rebuilds the list with unread Inbox items received in the last two months, shows them when
    ''' the mail tree is visible, and starts OEM to cache them.
    ''' </summary>
    Public Sub Look_for_unread_message()
        'Checks for mail in the exchange server


        If ParameterGrouddata.ExchangeServer <> "" Then
            Try
                ' Clears and recreates the emails cache folder and its attach subfolder, the same
                ' layout viewfolder prepares.
                Module3.DeleteFilesInDir(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
            Catch

            End Try
            System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
            System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")
            Try

                Nyheder.Nav_email.Visible = False
                ' Hides paging and stops the attachment watcher while the list is rebuilt.
                Nyheder.FileSystemWatcher1.EnableRaisingEvents = False
                Nyheder.Cursor = Cursors.WaitCursor

                Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
                Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
                Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower


                Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
                ' ###################################################################################################################################

                Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
                Try
                    mailbox = resource.Mailbox
                Catch ex As Exception
                    Nyheder.Cursor = Cursors.Default
                    Exit Sub
                End Try


                Dim properties As Independentsoft.Webdav.Exchange.PropertyName()
                ' Nine slots, indices 0 to 8, in a different order from viewfolder: 1 subject, 3
                ' date received, 5 sender name, 7 the custom tag and 8 the message flag.
                properties = New Independentsoft.Webdav.Exchange.PropertyName(8) {}
                properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                properties(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
                properties(2) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.FromEmail
                properties(3) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived
                properties(4) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read
                properties(5) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.FromName
                properties(6) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.HasAttachment
                properties(7) = New Independentsoft.Webdav.Exchange.PropertyName("x10810003", "http://schemas.microsoft.com/mapi/proptag/")
                properties(8) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag

                Dim select_folder = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
                ' Reads from the Inbox URL that the Mailbox reports, whatever the folder is called
                ' in the mailbox's language.
                Dim from_folder = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Inbox)

                Dim where_folder = New Independentsoft.Webdav.Exchange.Sql.Where()
                ' Read equals False AND received at or after the current moment minus two calendar
                ' months, time of day included.
                Dim condition_folder = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, False)
                where_folder.Add(condition_folder)
                Dim condition_folder2 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived, Independentsoft.Webdav.Exchange.Sql.Operator.GreaterOrEqual, Date.Now.AddMonths(-2))
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                where_folder.Add(condition_folder2)

                Dim query_folder As Independentsoft.Webdav.Exchange.Sql.SqlQuery = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_folder, from_folder, where_folder)
                Dim result_folder As Independentsoft.Webdav.Exchange.MultiStatus = resource.Search(query_folder)
                Dim searchResult_folder = New Independentsoft.Webdav.Exchange.SearchResult(result_folder, properties)
                Dim results_folder As SearchResultRecord() = searchResult_folder.Record

                ' The table is cleared only while the mail tree is visible; otherwise the new rows
                ' are appended to whatever the table already holds.
                If Nyheder.EmailTreeview.Visible = True Then
                    Nyheder.webbrowserbusy = 1
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Clear()
                End If
                ' Reading the Set1 column throws when the column is missing, and the Catch then
                ' adds it with an empty default. When the column exists, renaming it to its own
                ' name changes nothing.
                Try
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Item("Set1").ColumnName = "Set1"
                Catch ex As Exception
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Add()
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns(Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns(Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Set1"

                End Try

                Dim m As Integer
                For m = 0 To results_folder.Length - 1
                    Dim urlhref As String = results_folder(m).Address
                    Dim props As Independentsoft.Webdav.Exchange.Property() = results_folder(m).Property
                    ' Attachments are fetched for every item only to set Vedha. It is True when at
                    ' least one attachment has an empty ContentID, so an item whose attachments
                    ' all have a content id counts as having none. This adds one server request
                    ' per item.
                    Dim Lim As Independentsoft.Webdav.Exchange.Attachment() = resource.GetAttachment(urlhref)
                    Dim Vedha As Boolean = False

                    Dim L As Integer = 0
                    For L = 0 To Lim.Count - 1
                        If Lim(L).ContentID = "" Then
                            Vedha = True

                        End If
                    Next


                    ' The same mapping from content class to display type as in viewfolder.
                    Dim ItemType As String = ""
                    If props(0).Value = "urn:content-classes:calendarmessage" Then
                        ItemType = "Kalender"
                    End If
                    If props(0).Value = "urn:content-classes:dsn" Then
                        ItemType = "Email"
                    End If
                    If props(0).Value = "urn:content-classes:message" Then
                        ItemType = "Email"
                    End If

                    If props(0).Value = "urn:kvsplc-com:cc:vault:pending" Then
                        ItemType = "Arkiv"
                    End If
                    If props(0).Value = "urn:kvsplc-com:cc:vault:shortcut" Then
                        ItemType = "Arkiv"
                    End If
                    If props(0).Value = "urn:content-classes:person" Then
                        ItemType = "Kontakt"
                    End If
                    If props(0).Value = "urn:content-classes:appointment" Then
                        ItemType = "Kalender"
                    End If
                    If props(0).Value = "urn:content-classes:task" Then
                        ItemType = "Opgave"
                    End If
                    If props(0).Value = "urn:content-classes:note" Then
                        ItemType = "Note"
                    End If

                    Try
                        ' Only the junk-rule subject and the second marker text are filtered here;
                        ' there is no sender test as in viewfolder. Set1 is always False because
                        ' the query returns unread items only.
                        If props(1).Value.ToString <> ("Junk E-mail Rule") And InStr(props(1).Value.ToString, "Outlook Message Manager (") = 0 Then
                            Dim dato As Date = props(3).Value
                            Dim dato1 As String = dato.ToShortDateString
                            Dim tid As String = dato.ToShortTimeString

                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Add()
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Set1") = "False"
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Dato") = DatoHelper.datotodate(dato1)
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Tid") = tid
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = props(5).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Overskrift") = props(1).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("FullEmail_adress") = urlhref
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Type") = ItemType
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Vedhaftninger") = Vedha
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("DatoTid") = DatoHelper.datotodate(dato1) & tid.Replace(":", "")
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Replied_forwared") = props(7).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Flag") = props(8).Value
                        End If

                    Catch ex As Exception

                    End Try

                Next
                ' Binding and drawing happen only while the mail tree is visible; otherwise the
                ' rows are only gathered.
                If Nyheder.EmailTreeview.Visible = True Then

                    Nyheder.EmailDGV.DataSource = Nyheder.ds_Nyheder.Tables("Nyheder1")
                    Dim g As Integer
                    For g = 0 To Nyheder.EmailDGV.Columns.Count - 1
                        Nyheder.EmailDGV.Columns(g).Name = Nyheder.EmailDGV.Columns(g).HeaderText
                        Nyheder.EmailDGV.Columns(g).Visible = False

                    Next
                    Dim bmpColumn As New DataGridViewImageColumn()
                    Nyheder.EmailDGV.Columns.Add(bmpColumn)
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Width = Nyheder.EmailDGV.Width - 20
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Name = "bmp"
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).HeaderText = ""
                    Nyheder.Make_bmp_nyheder(-1)


                    Nyheder.EmailDGV.Refresh()
                    Nyheder.webbrowserbusy = 0
                    Try
                        ' FirstDisplayedScrollingRowIndex is -1 when no rows are shown, so
                        ' Rows(-1) throws and the Catch skips both the selection and
                        ' webbrowserudfyld.
                        Dim Firs As Integer = Nyheder.EmailDGV.FirstDisplayedScrollingRowIndex
                        Nyheder.EmailDGV.CurrentCell = Nyheder.EmailDGV.Rows(Firs).Cells("bmp")
                        Nyheder.webbrowserudfyld(0)
                    Catch ex As Exception

                    End Try

                End If



                ' OEM is started even when the tree is hidden, so the cache is filled for the
                ' gathered rows either way.
                Dim Opening_message_t As New System.Threading.Thread(AddressOf OEM)

                If Not Opening_message_t.IsAlive Then
                    Opening_message_t.Name = "OEM"
                    Opening_message_t.Start()
                End If
                Try
                    Nyheder.FileSystemWatcher1.Path = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach"
                    Nyheder.FileSystemWatcher1.EnableRaisingEvents = True
                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try
            ' The cursor is reset even when the outer Try swallowed an error. The early exit after
            ' a failed Mailbox read resets it itself.
            Nyheder.Cursor = Cursors.Default
        End If


    End Sub

    ''' <summary>
    ''' Søger efter bud i mappen
    ''' </summary>
    Public Sub search_for_message(mappe As String)
        ' Same flow as Look_for_unread_message, but the rows come from a text search in the folder
        ' given by mappe.
        If Nyheder.UlastEmail.Enabled = True Then

            Try
                Module3.DeleteFilesInDir(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")

            Catch

            End Try

            System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\")
            System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach\")

            Try

                Nyheder.Nav_email.Visible = False
                Nyheder.FileSystemWatcher1.EnableRaisingEvents = False
                Nyheder.Cursor = Cursors.WaitCursor

                Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
                Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
                Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
                Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

                ' ###################################################################################################################################

                Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
                Try
                    mailbox = resource.Mailbox
                Catch ex As Exception
                    Nyheder.Cursor = Cursors.Default
                    Exit Sub
                End Try

                Dim properties As Independentsoft.Webdav.Exchange.PropertyName()
                properties = New Independentsoft.Webdav.Exchange.PropertyName(8) {}
                properties(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
                properties(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
                properties(2) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.FromEmail
                properties(3) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived
                properties(4) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read
                properties(5) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.FromName
                properties(6) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.HasAttachment
                properties(7) = New Independentsoft.Webdav.Exchange.PropertyName("x10810003", "http://schemas.microsoft.com/mapi/proptag/")

                properties(8) = Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag


                Dim select_folder = New Independentsoft.Webdav.Exchange.Sql.Select(properties)
                ' Searches the children of the mailbox root plus mappe.
                Dim from_folder = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Root & "/" & mappe, Independentsoft.Webdav.Exchange.Sql.Scope.Children)

                Dim where_folder = New Independentsoft.Webdav.Exchange.Sql.Where()

                ' Only items whose content class equals the message class are matched.
                Dim condition_folder = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, Independentsoft.Webdav.Exchange.ContentClassType.Message)

                ' The text from Sogbox is passed as entered to Like conditions on the body and on
                ' the subject.
                Dim Search_like As New Independentsoft.Webdav.Exchange.Sql.Like(Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body, Nyheder.Sogbox.Text)
                Dim Search_like1 As New Independentsoft.Webdav.Exchange.Sql.Like(Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject, Nyheder.Sogbox.Text)

                ' Both bounds are the pickers' Date values, time part included, so an end value
                ' with time 00:00 leaves out messages received later that same day.
                Dim condition_sogdatestart = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived, Independentsoft.Webdav.Exchange.Sql.Operator.GreaterOrEqual, Nyheder.Sogdatestart.Value)
                Dim condition_sogdateslut = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.MessageProperty.DateReceived, Independentsoft.Webdav.Exchange.Sql.Operator.LesserOrEqual, Nyheder.Sogdateslut.Value)

                ' The WHERE list is flat: message AND body-like AND date >= start AND date <= end,
                ' OR message AND subject-like AND the same two date tests. With SQL's usual
                ' precedence of AND over OR, this matches the text in the body or in the subject
                ' within the date range.
                where_folder.Add(condition_folder)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)

                where_folder.Add(Search_like)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)

                where_folder.Add(condition_sogdatestart)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                where_folder.Add(condition_sogdateslut)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.Or)
                where_folder.Add(condition_folder)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                where_folder.Add(Search_like1)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                where_folder.Add(condition_sogdatestart)
                where_folder.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.And)
                where_folder.Add(condition_sogdateslut)

                Dim query_folder As Independentsoft.Webdav.Exchange.Sql.SqlQuery = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_folder, from_folder, where_folder)
                Dim result_folder As Independentsoft.Webdav.Exchange.MultiStatus = resource.Search(query_folder)
                Dim searchResult_folder = New Independentsoft.Webdav.Exchange.SearchResult(result_folder, properties)
                Dim results_folder As SearchResultRecord() = searchResult_folder.Record

                ' As in Look_for_unread_message, the table is cleared only while the mail tree is
                ' visible.
                If Nyheder.EmailTreeview.Visible = True Then
                    Nyheder.webbrowserbusy = 1
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Clear()
                End If

                Try
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Item("Set1").ColumnName = "Set1"
                Catch ex As Exception
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Add()
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns(Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).DefaultValue = ""
                    Nyheder.ds_Nyheder.Tables("Nyheder1").Columns(Nyheder.ds_Nyheder.Tables("Nyheder1").Columns.Count - 1).ColumnName = "Set1"

                End Try

                Dim m As Integer
                For m = 0 To results_folder.Length - 1
                    Dim urlhref As String = results_folder(m).Address
                    Dim props As Independentsoft.Webdav.Exchange.Property() = results_folder(m).Property
                    ' One attachment request per item, only to set Vedha to True when some
                    ' attachment has an empty ContentID.
                    Dim Lim As Independentsoft.Webdav.Exchange.Attachment() = resource.GetAttachment(urlhref)
                    Dim Vedha As Boolean = False

                    Dim L As Integer = 0
                    For L = 0 To Lim.Count - 1
                        If Lim(L).ContentID = "" Then
                            Vedha = True

                        End If
                    Next

                    Dim ItemType As String = ""
                    If props(0).Value = "urn:content-classes:calendarmessage" Then
                        ItemType = "Kalender"
                    End If
                    If props(0).Value = "urn:content-classes:dsn" Then
                        ItemType = "Email"
                    End If
                    If props(0).Value = "urn:content-classes:message" Then
                        ItemType = "Email"
                    End If

                    If props(0).Value = "urn:kvsplc-com:cc:vault:pending" Then
                        ItemType = "Arkiv"
                    End If
                    If props(0).Value = "urn:kvsplc-com:cc:vault:shortcut" Then
                        ItemType = "Arkiv"
                    End If
                    If props(0).Value = "urn:content-classes:person" Then
                        ItemType = "Kontakt"
                    End If
                    If props(0).Value = "urn:content-classes:appointment" Then
                        ItemType = "Kalender"
                    End If
                    If props(0).Value = "urn:content-classes:task" Then
                        ItemType = "Opgave"
                    End If
                    If props(0).Value = "urn:content-classes:note" Then
                        ItemType = "Note"
                    End If

                    Try
                        ' The same subject filter and row layout as in Look_for_unread_message,
                        ' with Set1 fixed to False whatever the item's read state.
                        If props(1).Value.ToString <> ("Junk E-mail Rule") And InStr(props(1).Value.ToString, "Outlook Message Manager (") = 0 Then
                            Dim dato As Date = props(3).Value
                            Dim dato1 As String = dato.ToShortDateString
                            Dim tid As String = dato.ToShortTimeString

                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Add()
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Set1") = "False"
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Dato") = DatoHelper.datotodate(dato1)
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Tid") = tid
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Navn") = props(5).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Overskrift") = props(1).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("FullEmail_adress") = urlhref
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Type") = ItemType
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Vedhaftninger") = Vedha
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("DatoTid") = DatoHelper.datotodate(dato1) & tid.Replace(":", "")
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Replied_forwared") = props(7).Value
                            Nyheder.ds_Nyheder.Tables("Nyheder1").Rows(Nyheder.ds_Nyheder.Tables("Nyheder1").Rows.Count - 1).Item("Flag") = props(8).Value

                        End If

                    Catch ex As Exception

                    End Try

                Next


                ' Binding, column setup and first-row selection only while the mail tree is
                ' visible.
                If Nyheder.EmailTreeview.Visible = True Then

                    Nyheder.EmailDGV.DataSource = Nyheder.ds_Nyheder.Tables("Nyheder1")
                    Dim g As Integer
                    For g = 0 To Nyheder.EmailDGV.Columns.Count - 1
                        Nyheder.EmailDGV.Columns(g).Name = Nyheder.EmailDGV.Columns(g).HeaderText
                        Nyheder.EmailDGV.Columns(g).Visible = False

                    Next
                    Dim bmpColumn As New DataGridViewImageColumn()
                    Nyheder.EmailDGV.Columns.Add(bmpColumn)
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Width = Nyheder.EmailDGV.Width - 20
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).Name = "bmp"
                    Nyheder.EmailDGV.Columns(Nyheder.EmailDGV.Columns.Count - 1).HeaderText = ""
                    Nyheder.Make_bmp_nyheder(-1)

                    Nyheder.EmailDGV.Refresh()
                    Nyheder.webbrowserbusy = 0
                    Try
                        Dim Firs As Integer = Nyheder.EmailDGV.FirstDisplayedScrollingRowIndex
                        Nyheder.EmailDGV.CurrentCell = Nyheder.EmailDGV.Rows(Firs).Cells("bmp")
                        Nyheder.webbrowserudfyld(0)
                    Catch ex As Exception

                    End Try

                End If


                ' OEM caches the found emails in the background, as in the other listing routines.
                Dim Opening_message_t As New System.Threading.Thread(AddressOf OEM)

                If Not Opening_message_t.IsAlive Then
                    Opening_message_t.Name = "OEM"
                    Opening_message_t.Start()
                End If
                Try
                    Nyheder.FileSystemWatcher1.Path = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\attach"
                    Nyheder.FileSystemWatcher1.EnableRaisingEvents = True
                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try
            ' The cursor is reset after both success and swallowed errors.
            Nyheder.Cursor = Cursors.Default
        End If


    End Sub

    ''' <summary>
    ''' Sets the message flag of the item in the grid's current row to the text Opfølgning. The
    ''' grid's Flag cell is not updated here.
    ''' </summary>
    Public Sub Mark_as_Followup()
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


        ' Reading Mailbox is outside any Try, so a server failure here reaches the caller.
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox

        ' The item URL comes from the FullEmail_adress cell of the current row. With no current
        ' cell, CurrentCell is Nothing and this line throws.
        Dim select_folder = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCell.RowIndex).Cells("FullEmail_adress").Value.ToString

        ' The property is built from the library's MessageFlag name and namespace, with a plain
        ' text value.
        Dim myProperty = New Independentsoft.Webdav.Exchange.Property(Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag.Name, Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag.Namespace, "Opfølgning")

        resource.SetProperty(select_folder, myProperty)

    End Sub

    ''' <summary>
    ''' Writes an empty message flag to the item in the current row, the counterpart of
    ''' Mark_as_Followup.
    ''' </summary>
    Public Sub Mark_as_UnFollowup()
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox

        Dim select_folder = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCell.RowIndex).Cells("FullEmail_adress").Value.ToString

        ' An empty string is the value written in place of the follow-up text.
        Dim myProperty = New Independentsoft.Webdav.Exchange.Property(Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag.Name, Independentsoft.Webdav.Exchange.Properties.MessageProperty.MessageFlag.Namespace, "")

        resource.SetProperty(select_folder, myProperty)

    End Sub

    ''' <summary>
    ''' Markere mail som læst
    ''' </summary>
    Public Sub Mark_as_read(message As String)
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox

        ' Read is written as the text 1 on the server.
        Dim myProperty = New Independentsoft.Webdav.Exchange.Property(Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read.Name, Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read.Namespace, "1")

        resource.SetProperty(message, myProperty)

        ' ################# Write read to file

        Dim file As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & message & "\doc.txt1"
        ' The remainder is placed under the emails folder again on the next lines.
        file = file.Substring(InStrRev(file, "/"), file.Length - InStrRev(file, "/"))
        If IO.File.Exists(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file) Then
            Dim sr As New StreamReader(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file)
            Dim read1() As String = sr.ReadToEnd.Split(Chr(255))
            sr.Close()
            Dim sw As New StreamWriter(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file)
            Dim textFile As String = ""
            Dim i As Integer = 0
            ' Every field but the last is copied back with its separator, and the last one, the
            ' read flag, becomes True. For the six-field line from Opret_email_mappe, fields 0 to
            ' 4 are kept.
            For i = 0 To read1.Count - 2
                textFile = textFile & read1(i) & Chr(255)
            Next
            textFile = textFile & "True"
            sw.Write(textFile)
            sw.Close()
        End If

    End Sub

    ''' <summary>
    ''' Markere mail som ulæst
    ''' </summary>
    Public Sub Mark_as_unread()
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)


        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox

        ' Read is written as the text 0 on the server.
        Dim myProperty = New Independentsoft.Webdav.Exchange.Property(Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read.Name, Independentsoft.Webdav.Exchange.Properties.ItemProperty.Read.Namespace, "0")

        Dim i As Integer = 0
        ' The loop stops one short of Rows.Count, so the last grid row is never changed.
        For i = 0 To Nyheder.EmailDGV.Rows.Count - 2
            ' And binds tighter than Or, so a row is changed when its bmp cell is selected and its
            ' Type is Email, or when its bmp cell is selected and its Type is Kalender.
            If Nyheder.EmailDGV.Rows(i).Cells("bmp").Selected = True And Nyheder.EmailDGV.Rows(i).Cells("Type").Value = "Email" Or Nyheder.EmailDGV.Rows(i).Cells("bmp").Selected = True And Nyheder.EmailDGV.Rows(i).Cells("Type").Value = "Kalender" Then
                resource.SetProperty(Nyheder.EmailDGV.Rows(i).Cells("FullEmail_adress").Value.ToString, myProperty)
                ' Set1 in the grid is updated locally so the row shows as unread without a new
                ' listing.
                Nyheder.EmailDGV.Rows(i).Cells("Set1").Value = "False"

                ' ################# Write read to file

                Dim file As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & Nyheder.EmailDGV.Rows(i).Cells("FullEmail_adress").Value.ToString & "\doc.txt1"
                file = file.Substring(InStrRev(file, "/"), file.Length - InStrRev(file, "/"))
                If IO.File.Exists(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file) Then
                    Dim sr As New StreamReader(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file)
                    Dim read1() As String = sr.ReadToEnd.Split(Chr(255))
                    sr.Close()
                    Dim sw As New StreamWriter(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & file)
                    Dim textFile As String = ""
                    Dim i1 As Integer = 0
                    For i1 = 0 To read1.Count - 2
                        textFile = textFile & read1(i1) & Chr(255)
                    Next
                    textFile = textFile & "False"
                    sw.Write(textFile)
                    sw.Close()

                End If
            End If
        Next
        ' The rows are drawn again and the Last check box is shown unchecked after the loop.
        Nyheder.Make_bmp_nyheder(-1)
        Nyheder.Last.Checked = False
        Nyheder.Last.Visible = True
    End Sub

    ''' <summary>
    ''' Henter kalenderaftaler
    ''' </summary>
    Public Sub Hent_calender_Aftaler()
        If Nyheder.UlastEmail.Enabled = True Then

            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            ' Fetches one appointment by a fixed item URL and appointment lists from the default
            ' calendar, a Test subfolder and the public Calendar folder. The results are kept only
            ' in local variables, and nothing here catches a server error.
            Dim appointment As Independentsoft.Webdav.Exchange.ContentClass.Appointment = resource.GetAppointment(ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/Calendar/appointment1.eml")
            Dim appointments = resource.GetAppointments()

            Dim appointments1 = resource.GetAppointments(ParameterGrouddata.ExchangeServer & "/exchange/" & ParameterGrouddata.emailaddress_Loginname_for_exchange & "/Calendar/Test")


            Dim appointments2 = resource.GetAppointments(ParameterGrouddata.ExchangeServer & "/public/Calendar")
        End If
    End Sub

    ''' <summary>
    ''' Shows a task item in the preview. The attachment list, the reply panel and the calendar
    ''' panel are hidden, and the Last box is shown only when the task is unread.
    ''' </summary>
    Public Sub viewOpgave(header As String)
        Try

            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = False

            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            Dim task As Independentsoft.Webdav.Exchange.ContentClass.Task = resource.GetTask(header)
            Nyheder.EmneLabel.Text = CType(task, Independentsoft.Webdav.Exchange.ContentClass.Item).Subject
            Nyheder.FraLabel.Text = "Opgave"

            Dim body As String

            ' The start and due values are placed in TilLabel as two lines, and the task body goes
            ' to the browser.
            body = "Startdato: " & task.CommonStart & vbCrLf
            body += "Forfaldsdato: " & task.CommonEnd & vbCrLf
            Nyheder.TilLabel.Text = body
            Nyheder.Email_Address.Text = header
            Nyheder.EmneLabel.Text = CType(task, Independentsoft.Webdav.Exchange.ContentClass.Item).Subject
            Nyheder.WebBrowser1.DocumentText = CType(task, Independentsoft.Webdav.Exchange.ContentClass.Item).Body
            ' Subject, body and read state come from the task viewed as a general Item.
            If CType(task, Independentsoft.Webdav.Exchange.ContentClass.Item).Read = True Then
                Nyheder.Last.Visible = False
            Else
                Nyheder.Last.Visible = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Viser kalenderaftale
    ''' </summary>
    Public Sub viewCalendar(header As String)

        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            ' The calendar panel is shown by default and hidden below when the appointment is
            ' already accepted.
            Nyheder.KalenderPanel.Visible = True
            Try
                Nyheder.ListViewFiler.Items.Clear()

            Catch ex As Exception

            End Try
            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            Dim appointment As Independentsoft.Webdav.Exchange.ContentClass.Appointment = resource.GetAppointment(header)
            Nyheder.EmneLabel.Text = CType(appointment, Independentsoft.Webdav.Exchange.ContentClass.Item).Subject
            Nyheder.FraLabel.Text = "Afsender: " & appointment.Organizer
            Nyheder.TilLabel.Text = "Til: " & appointment.AllAttendees


            Nyheder.Email_Address.Text = header

            ' The accept and decline controls stay visible unless the response status is Accepted.
            If appointment.ResponseStatus = Independentsoft.Webdav.Exchange.ResponseStatus.Accepted Then
                Nyheder.KalenderPanel.Visible = False
            End If
            Nyheder.EmneLabel.Text = CType(appointment, Independentsoft.Webdav.Exchange.ContentClass.Item).Subject

            Dim Body1 As String
            Body1 = ""
            ' The preview is HTML built from the location, start and end lines, each ended by
            ' <br>, followed by the appointment body.
            Body1 = "Sted: " & appointment.Location & "<br>"
            Body1 = Body1 & "Start: " & appointment.StartDate & "<br>"
            Body1 = Body1 & "Slut: " & appointment.EndDate & "<br>"

            Nyheder.WebBrowser1.DocumentText = Body1 & "<br>" & CType(appointment, Independentsoft.Webdav.Exchange.ContentClass.Item).Body


            If CType(appointment, Independentsoft.Webdav.Exchange.ContentClass.Item).Read = True Then
                Nyheder.Last.Visible = False
            Else
                Nyheder.Last.Visible = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Viser Notefelt eller anden ukendt type
    ''' </summary>
    Public Sub viewNote(header As String)
        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = False

            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            ' Notes have no sender or recipients, so FraLabel shows the fixed word Note and
            ' TilLabel is emptied.
            Dim Note As Independentsoft.Webdav.Exchange.ContentClass.Note = resource.GetNote(header)
            Nyheder.EmneLabel.Text = CType(Note, Independentsoft.Webdav.Exchange.ContentClass.Item).Subject
            Nyheder.FraLabel.Text = "Note"

            Nyheder.TilLabel.Text = ""


            Nyheder.Email_Address.Text = header

            ' The note body is shown as HTML with one <br> appended.
            Dim Body1 As String = CType(Note, Independentsoft.Webdav.Exchange.ContentClass.Item).Body & "<br>"

            Nyheder.WebBrowser1.DocumentText = Body1

            If CType(Note, Independentsoft.Webdav.Exchange.ContentClass.Item).Read = True Then
                Nyheder.Last.Visible = False
            Else
                Nyheder.Last.Visible = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Viser kontakts
    ''' </summary>
    Public Sub viewKontakt(header As String)
        Try
            Nyheder.Foretruknebox.Visible = False
            Nyheder.EmailTop.Visible = True
            Nyheder.EmailListView.Visible = False
            Nyheder.VedhaftLabel.Visible = False
            Nyheder.Panelsvar.Visible = False
            Nyheder.KalenderPanel.Visible = False

            Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
            Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
            Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
            Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

            ' The contact's FriendlyName is used as the header, and the body lists the name, job
            ' title and telephone number as HTML lines.
            Dim Contact As Independentsoft.Webdav.Exchange.ContentClass.Contact = resource.GetContact(header)
            Nyheder.EmneLabel.Text = Contact.FriendlyName
            Nyheder.FraLabel.Text = "Kontakt"

            Nyheder.TilLabel.Text = ""


            Nyheder.Email_Address.Text = header

            Dim Body1 As String = ("Navn: " & Contact.FriendlyName & "<br>")
            Body1 = Body1 & ("Title: " & Contact.JobTitle & "<br>")
            Body1 = Body1 & ("Telefon: " & Contact.TelephoneNumber & "<br>")
            Nyheder.WebBrowser1.DocumentText = Body1

            ' The Last box is always hidden for contacts.
            Nyheder.Last.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Accepterer Kalenderaftale
    ''' </summary>
    Public Sub Accepter_Kalender_aftale(header As String)
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox

        Dim appointment As Independentsoft.Webdav.Exchange.ContentClass.Appointment

        appointment = resource.GetAppointment(header)

        ' The item is rewritten in place as an appointment with meeting status Received and
        ' response Accepted, then saved. SaveItem is outside the Try, so a failure there reaches
        ' the caller before any move or reply.
        appointment.ContentClass = Independentsoft.Webdav.Exchange.ContentClassType.Appointment
        appointment.MessageClass = "IPM.Appointment"
        appointment.MeetingStatus = Independentsoft.Webdav.Exchange.MeetingStatus.Received
        appointment.ResponseStatus = Independentsoft.Webdav.Exchange.ResponseStatus.Accepted


        resource.SaveItem(appointment)

        Try
            ' The new item URL is the calendar URL plus the escaped subject plus .eml.
            ' Uri.EscapeDataString encodes spaces, slashes and non-ASCII letters, so the subject
            ' Møde 1/2 gives M%C3%B8de%201%2F2.eml.
            Dim headernew = mailbox.Calendar & "/" & Uri.EscapeDataString(appointment.Subject) & ".eml"


            resource.Move(header, headernew, False, True)
            ' The reply is a new CalendarMessage with the positive response class. It carries the
            ' original start, end, location and CalendarUID, the iCalendar UID that ties a
            ' response to its meeting.
            Dim message1 = New Independentsoft.Webdav.Exchange.ContentClass.CalendarMessage()
            message1.Subject = "Accepted: " & appointment.Subject
            message1.MessageClass = "IPM.Schedule.Meeting.Resp.Pos"

            message1.StartDate = appointment.StartDate
            message1.EndDate = appointment.EndDate
            message1.Location = appointment.Location
            message1.CalendarUID = appointment.CalendarUID


            ' The organizer text is HTML-decoded before it is used as the recipient.
            message1.To = Web.HttpUtility.HtmlDecode(appointment.Organizer)
            resource.SendMessage(message1)
            Nyheder.WebBrowser1.DocumentText = ""
            Nyheder.EmailTop.Visible = False
            Nyheder.WebBrowser1.Top = Nyheder.EmailTop.Top
            Nyheder.WebBrowser1.Height += Nyheder.EmailTop.Height
            ' CurrentCellAddress.Y is read before CurrentCell is cleared, because clearing it
            ' makes the address (-1, -1). The row is then hidden, not removed from the table.
            Dim index As Integer = Nyheder.EmailDGV.CurrentCellAddress.Y
            Nyheder.EmailDGV.CurrentCell = Nothing
            Nyheder.EmailDGV.Rows(index).Visible = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Cancels the meeting on the server and then clears the preview the same way
    ''' Accepter_Kalender_aftale does. Nothing is caught, so a server error reaches the caller with
    ''' the form unchanged.
    ''' </summary>
    Public Sub Cancel_Kalender_Aftale(header As String)
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

        Dim appointment As Independentsoft.Webdav.Exchange.ContentClass.Appointment

        appointment = resource.GetAppointment(header)
        ' CancelMeeting receives the appointment object fetched by its URL just before.
        resource.CancelMeeting(appointment)

        Nyheder.WebBrowser1.DocumentText = ""
        Nyheder.EmailTop.Visible = False
        Nyheder.WebBrowser1.Top = Nyheder.EmailTop.Top
        Nyheder.WebBrowser1.Height += Nyheder.EmailTop.Height
        Dim index As Integer = Nyheder.EmailDGV.CurrentCellAddress.Y
        Nyheder.EmailDGV.CurrentCell = Nothing
        Nyheder.EmailDGV.Rows(index).Visible = False
    End Sub
    ''' <summary>
    ''' Svar på message
    ''' </summary>
    Public Sub Svar_message(header As String)

    End Sub
    ''' <summary>
    ''' Prepares a reply in Send_besked: the recipient is the original sender and the subject gets
    ''' the prefix SV:. The quoted body is taken from the HTML currently shown in WebBrowser1, so
    ''' header must be the message on display.
    ''' </summary>
    Public Sub Email_To(header As String)

        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox
        Dim Message1 As Independentsoft.Webdav.Exchange.ContentClass.Message
        Message1 = resource.GetMessage(header)
        ' FromUnicode supplies the recipient text for the To box.
        Send_besked.Til_box.Text = Message1.FromUnicode
        Send_besked.Emne.Text = "SV: " & Message1.Subject
        Dim BodyT As String
        BodyT = Message1.RtfBody
        ' The original From, Date, To, Cc and Subject go into the quoted header block that
        ' HTML_TO_RTF inserts.
        HTML_TO_RTF(Nyheder.WebBrowser1.DocumentText, Send_besked.rtf1, Message1.From, Message1.Date, Message1.ToUnicode, Message1.CcUnicode, Message1.Subject)

    End Sub

    ''' <summary>
    ''' Converts RTF text to HTML with the EasyByte converter. Extracted images are written as gif
    ''' files with the base name image into the Upload folder.
    ''' </summary>
    Public Function RTF_TO_HTML(RTF As String)
        Dim RTF_HTML As New EasyByte.RTF2HTMLv8
        RTF_HTML.HTML_Title = "Email"
        RTF_HTML.HTML_Colour = "white"

        RTF_HTML.RTF_Text = RTF

        RTF_HTML.CleanRTF = "yes"
        RTF_HTML.CleanHTML = "yes"
        RTF_HTML.XHTMLOutput = "no"
        RTF_HTML.Links = "yes"
        RTF_HTML.DoDebug = "no"
        RTF_HTML.ConvertImages = "yes"

        RTF_HTML.ImageFolder = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
        RTF_HTML.ImageFormat = "gif"
        RTF_HTML.ImageName = "image"
        RTF_HTML.LicenseKey = "<EASYBYTE_LICENSE_KEY>"
        ' The return value is the converter's HTML_Text, read after ConvertRTF has run.
        Dim result As String = RTF_HTML.ConvertRTF()

        Return RTF_HTML.HTML_Text.ToString
    End Function

    ''' <summary>
    ''' Builds the body of an outgoing message. It may insert a quoted header block and the user's
    ''' signature near the opening body tag, converts the HTML to RTF and assigns it to the Rtf
    ''' property of the object passed in. rtf is typed Object, so that assignment is late-bound.
    ''' </summary>
    Public Sub HTML_TO_RTF(html As String, rtf As Object, Optional Fra As String = "", Optional Sendt As String = "", Optional Til As String = "", Optional CC As String = "", Optional Emne As String = "", Optional Add_top As Boolean = True, Optional Signatur As Boolean = True, Optional SpaceInBeginning As Boolean = True)
        ' Two fixed separator markups, a top-border div and a centred hr block, are replaced by a
        ' line of underscores before conversion.
        html = html.Replace("<div style='border:none;border-top:solid #B5C4DF 1.0pt;padding:3.0pt 0cm 0cm 0cm'>", "_______________________________________")
        html = html.Replace("<div class=MsoNormal align=center style='text-align:center'>" & vbCrLf & vbCrLf & "<hr size=2 width=" & Chr(34) & "100%" & Chr(34) & " align=center>" & vbCrLf & vbCrLf & "</div>", "_______________________________________")
        Dim top As String = ""
        Dim indexhtml As Integer = 0
        Dim indexhtml2 As Integer = 0
        If Add_top = True Then

            ' The header block has Fra, Sendt, Til, Cc and Emne lines in Tahoma size 2, after a
            ' blank div and an underscore line.
            top = "<DIV dir=ltr align=left>&nbsp;</DIV><BR>_______________________________________<BR>" & "<FONT face=Tahoma size=2><B>Fra:</B> " & Fra & " <BR>" & "<B>Sendt:</B> " & Sendt & "<BR>" & "<B>Til:</B> " & Til & "<BR>" & "<B>Cc:</B> " & CC & " <BR>" & "<B>Emne:</B>" & Emne & "<BR>" & "</FONT><BR>"
            ' IndexOf gives the 0-based start of <body. InStr then searches 1-based from that
            ' number, which begins at the character just before <body, for the next >. Its 1-based
            ' result, used as a 0-based Insert index, lies just after that >. For html <html> CRLF
            ' <body>x, IndexOf is 8, InStr returns 14, and Insert(14) puts the block right after
            ' <body>.
            indexhtml = html.ToLower.IndexOf("<body")
            If indexhtml < 0 Then
                indexhtml = 1
            End If
            ' Without <body the search starts at the first character, so the block goes after the
            ' first > in the document, or at position 0 when there is no > at all.
            indexhtml2 = InStr(indexhtml, html.ToLower, ">")
            If indexhtml2 < 0 Then
                indexhtml2 = 1
            End If
            html = html.Insert(indexhtml2, top)

        End If

        If Signatur = True Then

            ' The signature comes from GetSignatur and is inserted at the same point after the
            ' header block. It therefore ends up above the quoted header: opening tag, signature,
            ' header, original text.
            Dim Signatur1 As String = GetSignatur()

            ' Two <br> tags put blank lines above the signature.
            If SpaceInBeginning = True Then
                Signatur1 = "<br><br>" & Signatur1
            End If


            indexhtml = html.ToLower.IndexOf("<body")
            If indexhtml < 0 Then
                indexhtml = 1
            End If
            indexhtml2 = InStr(indexhtml, html.ToLower, ">")
            If indexhtml2 < 0 Then
                indexhtml2 = 1
            End If

            html = html.Insert(indexhtml2, Signatur1)

        End If


        Dim RTF_HTML As New EasyByte.RTF2HTMLv8
        RTF_HTML.HTML_Title = "Email"
        RTF_HTML.HTML_Colour = "white"

        RTF_HTML.HTML_Text = html.ToString

        RTF_HTML.CleanRTF = "yes"
        RTF_HTML.CleanHTML = "yes"
        RTF_HTML.XHTMLOutput = "no"
        RTF_HTML.Links = "yes"
        RTF_HTML.DoDebug = "no"
        RTF_HTML.ConvertImages = "yes"

        RTF_HTML.ImageFolder = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
        RTF_HTML.ImageFormat = "gif"
        RTF_HTML.ImageName = "image"
        RTF_HTML.LicenseKey = "<EASYBYTE_LICENSE_KEY>"

        RTF_HTML.ConvertHTML2RTF()


        ' The converted RTF is assigned to the Rtf property of the object passed in, such as the
        ' rtf1 box of Send_besked.
        rtf.Rtf = RTF_HTML.RTF_Text

    End Sub
    ''' <summary>
    ''' Like Email_To, but the To box gets the original To list and the sender joined by a
    ''' semicolon, and the original Cc is copied.
    ''' </summary>
    Public Sub Email_To_All(header As String)

        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)

        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox = resource.Mailbox
        Dim Message1 As Independentsoft.Webdav.Exchange.ContentClass.Message
        Message1 = resource.GetMessage(header)
        ' The two address lists are joined as they come, so an address in both appears twice.
        Send_besked.Til_box.Text = Message1.ToUnicode & ";" & Message1.FromUnicode
        Send_besked.CC_box.Text = Message1.CcUnicode
        Send_besked.Emne.Text = "SV: " & Message1.Subject
        HTML_TO_RTF(Nyheder.WebBrowser1.DocumentText, Send_besked.rtf1, Message1.From, Message1.Date, Message1.ToUnicode, Message1.CcUnicode, Message1.Subject)

    End Sub

    ''' <summary>
    ''' Reads the signature text for the local key and the logged-on user from Bruger_planer through
    ''' connect_db.SQL_con.
    ''' </summary>
    Public Function GetSignatur()
        Dim LnOgle As New DataSet
        ' The local key is quoted with its single quotes doubled; the user id is added to the SQL
        ' text as it is.
        Dim sql1 = "Select TOP 1 Signatur from Bruger_planer where Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and UserID = " & Plan_funk.Logon_user.Id1
        LnOgle = connect_db.SQL_con(sql1, "Signatur", Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name & " " & Reflection.MethodBase.GetCurrentMethod.Name, Nothing, False, True, "", "")
        ' The first row's Signatur is returned as text. When no row matches, Rows(0) throws to the
        ' caller.
        Return LnOgle.Tables("Signatur").Rows(0).Item("Signatur").ToString

    End Function
    ''' <summary>
    ''' The same conversion as HTML_TO_RTF without a quoted header. It may insert the signature, and
    ''' it returns the RTF text instead of assigning it to a control.
    ''' </summary>
    Public Function convert_Html_rtf_uden_head(html As String, Optional WithSignatur As Boolean = True)

        Dim RTF_HTML As New EasyByte.RTF2HTMLv8
        RTF_HTML.HTML_Title = "Besked"
        RTF_HTML.HTML_Colour = "white"
        ' The signature is placed with the same <body search as HTML_TO_RTF and gets two <br> tags
        ' above it.
        If WithSignatur = True Then
            Dim signatur As String

            signatur = "<br><br>" & GetSignatur()
            Dim indexhtml As Integer = html.ToLower.IndexOf("<body")
            If indexhtml < 0 Then
                indexhtml = 1
            End If
            Dim indexhtml2 As Integer = InStr(indexhtml, html.ToLower, ">")
            If indexhtml2 < 0 Then
                indexhtml2 = 1
            End If
            html = html.Insert(indexhtml2, signatur)

        End If

        RTF_HTML.HTML_Text = html
        RTF_HTML.CleanRTF = "yes"
        RTF_HTML.CleanHTML = "yes"
        RTF_HTML.XHTMLOutput = "no"
        RTF_HTML.Links = "yes"
        RTF_HTML.DoDebug = "no"
        RTF_HTML.ConvertImages = "yes"
        RTF_HTML.ImageFolder = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\"
        RTF_HTML.ImageFormat = "gif"
        RTF_HTML.ImageName = "image"
        RTF_HTML.LicenseKey = "<EASYBYTE_LICENSE_KEY>"

        RTF_HTML.ConvertHTML2RTF()



        ' Returns the RTF text produced by ConvertHTML2RTF.
        Return RTF_HTML.RTF_Text

    End Function


    ''' <summary>
    ''' Prepares a forward in Send_besked: the subject gets the prefix FWD:, and the shown HTML is
    ''' converted with a quoted header. When Vedhaft is True, the cached attachment files are listed
    ''' for sending.
    ''' </summary>
    Public Sub Email_Forward(header As String, Vedhaft As Boolean)
        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
        Dim Message22 As Independentsoft.Webdav.Exchange.ContentClass.Message
        Try

            mailbox = resource.Mailbox

        Catch ex As Exception
            MsgBox(ex.Message & " - Prøv igen")
            Exit Sub
        End Try
        ' GetMessage is outside the Try, so an error fetching the message reaches the caller.
        Message22 = resource.GetMessage(header)
        Send_besked.Emne.Text = "FWD: " & Message22.Subject

        HTML_TO_RTF(Nyheder.WebBrowser1.DocumentText, Send_besked.rtf1, Message22.From, Message22.Date, Message22.ToUnicode, Message22.CcUnicode, Message22.Subject)

        ' The files are read from the cache folder named after the last URL segment, the name OEM
        ' uses, leaving out doc.txt and doc.txt1.
        If Vedhaft = True Then
            Dim folder As DirectoryInfo = New DirectoryInfo(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & header.Substring(InStrRev(header, "/"), header.Length - InStrRev(header, "/")).Replace(":", ""))
            Dim files() As FileInfo = folder.GetFiles("*.*")
            Dim file As FileInfo
            For Each file In files
                If file.Name <> "doc.txt" AndAlso file.Name <> "doc.txt1" Then
                    Dim size1 As String = Math.Round(file.Length / 1024).ToString()
                    Dim type As String = file.Name.Substring(file.Name.LastIndexOf(".") + 1, file.Name.Length - file.Name.LastIndexOf(".") - 1)
                    Send_besked.imageListSmall.Images.Add(IconHandler.IconFromExtension(type, IconSize.Small).ToBitmap)
                    Send_besked.ListViewFiler.SmallImageList = Send_besked.imageListSmall
                    ' file.Name has no backslash, so LastIndexOf returns -1 and the Substring
                    ' keeps the whole name.
                    Dim ListFiler As ListViewItem = Send_besked.ListViewFiler.Items.Add(file.Name.Substring(file.Name.LastIndexOf("\") + 1, file.Name.Length - file.Name.LastIndexOf("\") - 1), Send_besked.imageListSmall.Images.Count - 1)
                    ' The Tag path is built from the message's DisplayName with colons removed and
                    ' spaces written as %20, under the emails folder.
                    ListFiler.Tag = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\emails\" & Message22.DisplayName.ToString.Replace(":", "").Replace(" ", "%20") & "\" & file.Name
                    Send_besked.ListViewFiler.Visible = True

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes a code value and a UTC timestamp into two custom properties of the item at Header,
    ''' chosen by tag. It also updates the current grid row's Replied_Forwared cell when that row is
    ''' the item on display.
    ''' </summary>
    Public Sub Set_properties_email(Header As String, tag As String)

        Dim SD As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim Session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(SD)
        Session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(Session)
        Dim select_folder As String = Header
        Dim myProperty(1) As Independentsoft.Webdav.Exchange.Property


        ' svar_tag is the current UTC time in the form year-MM-ddTHH:mm:00.000Z, with seconds
        ' always zero.
        Dim Dato As DateTime = DateTime.Now.ToUniversalTime()
        Dim svar_tag As String = Dato.Year & "-" & Dato.ToString("MM") & "-" & Dato.ToString("dd") & "T" & Dato.ToString("HH") & ":" & Dato.ToString("mm") & ":00.000Z"
        ' Svar writes the code 102, Svar_Alle writes 103, and any tag containing Forward| writes
        ' 104. The grid cell gets the same code only when Email_Address on the form equals the
        ' current row's URL.
        If tag = "Svar" Then
            myProperty(0) = New Independentsoft.Webdav.Exchange.Property("x10810003", "http://schemas.microsoft.com/mapi/proptag/", "102")
            myProperty(1) = New Independentsoft.Webdav.Exchange.Property("x10820040", "http://schemas.microsoft.com/mapi/proptag/", svar_tag)
            ' Only the Svar branch wraps the grid update in a Try; in the other two branches an
            ' error there reaches the caller before SetProperty.
            Try
                If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("FullEmail_adress").Value.ToString Then
                    Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("Replied_Forwared").Value = "102"
                End If

            Catch ex As Exception

            End Try
        End If

        If tag = "Svar_Alle" Then
            myProperty(0) = New Independentsoft.Webdav.Exchange.Property("x10810003", "http://schemas.microsoft.com/mapi/proptag/", "103")
            myProperty(1) = New Independentsoft.Webdav.Exchange.Property("x10820040", "http://schemas.microsoft.com/mapi/proptag/", svar_tag)
            If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("FullEmail_adress").Value.ToString Then
                Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("Replied_Forwared").Value = "103"
            End If
        End If

        If InStr(tag, "Forward|") > 0 Then
            myProperty(0) = New Independentsoft.Webdav.Exchange.Property("x10810003", "http://schemas.microsoft.com/mapi/proptag/", "104")
            myProperty(1) = New Independentsoft.Webdav.Exchange.Property("x10820040", "http://schemas.microsoft.com/mapi/proptag/", svar_tag)
            If Nyheder.Email_Address.Text = Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("FullEmail_adress").Value.ToString Then
                Nyheder.EmailDGV.Rows(Nyheder.EmailDGV.CurrentCellAddress.Y).Cells("Replied_Forwared").Value = "104"
            End If
        End If
        ' With any other tag both array slots stay Nothing and are still passed to SetProperty.
        resource.SetProperty(select_folder, myProperty)

        ' The grid is resized after every call, whatever the tag was.
        Nyheder.Resize_EmailDGV()
    End Sub

    ''' <summary>
    ''' Gem vedhæfte filer
    ''' </summary>
    Public Sub Gem_filer_fra_nyheder_og_beskeder(Id1 As Integer, ByRef Nyhed_Besked As String)
        Try
            ' Saves images embedded in a news item or message: each one is encrypted to a file and
            ' stored as a row of InsideHtmlpic. The InsideHTML folder under Upload is created
            ' first.
            IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")
        Catch

        End Try
        Try
            ' Removes the encrypted images saved earlier for this Nyhed_Besked and Id1. Errors
            ' such as a missing folder are ignored.
            Module3.DeleteFilesInDir(ParameterGrouddata.Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1)

        Catch

        End Try

        Dim nyhed As New DataSet
        Dim Table4 As SqlDataAdapter
        Dim sql1 As String
        ' The connection is disposed by the Using block; it is opened only when at least one image
        ' exists.
        Using mycon4 As New SqlConnection()

        Dim command_builder_4 As New SqlCommandBuilder


        Dim FS As FileStream
        Dim bytes() As Byte
        Dim dr As DataRow

        Dim opendb As Boolean = False


        ' Processes image0.jpeg, image1.jpeg and so on from Upload\InsideHTML in order. It stops
        ' at the first missing number or after image100, so image0 and image2 without image1 saves
        ' only image0.
        Dim i As Integer = 0
        Do

            Dim file As String = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\image" & i & ".jpeg"
            If IO.File.Exists(file) = False Then
                Exit Do
            End If

            ' The connection, the adapter and the command builder are set up only when image0
            ' exists. With no images nothing is opened and the Update below is skipped through
            ' opendb.
            If i = 0 Then
                mycon4.ConnectionString = DatoHelper.conn(0)
                mycon4.Open()
                opendb = True
                ' Filling the DataSet with a TOP 1 query gives it the table's columns, so new rows
                ' can be added and SqlCommandBuilder can generate the insert command from the same
                ' select.
                sql1 = "Select TOP 1 * from InsideHtmlpic where Lnogle = @Lnogle"
                Dim select_cmd As New SqlCommand(sql1, mycon4)
                select_cmd.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
                Table4 = New SqlDataAdapter(select_cmd)
                Table4.Fill(nyhed, "pic")
                command_builder_4 = New SqlCommandBuilder(Table4)
                Table4.MissingSchemaAction = MissingSchemaAction.AddWithKey
            End If


            IO.Directory.CreateDirectory(ParameterGrouddata.Encrypted_vedhaftninger_placering & "InsideHTML")
            IO.Directory.CreateDirectory(ParameterGrouddata.Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1)
            ' Each image is also encrypted by frmMain.Encrypt_File_and_save into a per-item folder
            ' as imageN.encrypt, under the same number as the database row.
            frmMain.Encrypt_File_and_save(file, 0, ParameterGrouddata.Encrypted_vedhaftninger_placering & "InsideHTML\" & Nyhed_Besked & Id1 & "\image" & i & ".encrypt")

            FS = New FileStream(file, FileMode.OpenOrCreate, FileAccess.Read)
            ' ReDim with FS.Length - 1 sizes the array to exactly the file length, since Visual
            ' Basic array bounds are inclusive.
            ReDim bytes(FS.Length - 1)
            FS.Read(bytes, 0, FS.Length)
            FS.Close()
            dr = nyhed.Tables("pic").NewRow()

            dr("Lnogle") = ParameterGrouddata.Lokalnogle
            dr("Id11") = Id1
            dr("Imagename") = "image" & i & ".jpeg"
            dr("Pic") = bytes
            dr("Dato") = DatoHelper.datotodate(DateTime.Now.ToShortDateString)
            dr("Type") = Nyhed_Besked
            ' Rows are only added in memory here. All of them are inserted by a single Update
            ' after the loop.
            nyhed.Tables("pic").Rows.Add(dr)
            i += 1
        Loop While i <= 100
        ' Update runs only when the connection was opened for image0, which sends every added row
        ' to InsideHtmlpic in one call.
        If opendb = True Then
            Table4.Update(nyhed, "pic")
        End If
        End Using


    End Sub
End Module
