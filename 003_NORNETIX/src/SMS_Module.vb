' Sends SMS notifications. A background worker reads the dash-separated user ids and message
' settings held in the module fields, then loads each user's SMS preference string and mobile
' number. It decides from those preferences whether the current message type qualifies, and tries
' to send the encrypted message through the Send_sms SOAP service. When sending fails, the message
' is queued in Outgoing_SMS, and Send_sms_to_server retries every queued row not yet marked as
' sending or sent. The tegutseb flag and the timestamps are shared with the completion handler and
' the public properties.
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Net.WebRequestMethods

Module SMS_Module
    '<---Sekvens start og stop---->
    Private EndedAt As String
    Private StartedAt As String
    ''' <summary>
    ''' Busy flag exposed through IsWorking; the completion handler clears it whether the work
    ''' succeeded or failed.
    ''' </summary>
    Private tegutseb As Boolean = False
    Private Notifieonend As Boolean


    ' <--- Build the send_SMS notifications
    Private WithEvents BackgroundWorker1 As New BackgroundWorker


    ''' <summary>
    ''' Inputs read by DoWork: _Id1 holds user ids separated by "-", _Type picks which preference
    ''' kind applies, and _Dato goes through DatoHelper.datetodato for the week-window check.
    ''' </summary>
    Private _Id1, _Message, _UserId1, _Type As String
    Private _Dato As Integer



    Sub Send_new_sms(Id1 As String, Message As String, UserId1 As String, Type As String, Dato As Integer)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        tegutseb = False
        ' "h" is a 12-hour clock and the milliseconds are not padded, so 7 ms past 15:04:05 shows
        ' as "3:04:05.7".
        EndedAt = "Ended   : " & Format(Now, "h:mm:ss") & "." & Now.Millisecond
        ' An exception thrown in DoWork arrives here as e.Error instead of crashing the worker
        ' thread.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, , "SMS")

        If Notifieonend = True Then MsgBox(Timestamp, , "Protsess Done")

    End Sub


    Public ReadOnly Property Timestamp As String
        Get
            Return StartedAt & vbCr & EndedAt
        End Get
    End Property

    Public ReadOnly Property IsWorking As Boolean
        Get
            Return tegutseb
        End Get
    End Property

    Public Property Notifie_on_end() As Boolean
        Get
            Return Notifieonend
        End Get
        Set(ByVal Value As Boolean)
            Notifieonend = Value
        End Set
    End Property


    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
            ' Empty pieces from doubled or trailing dashes are skipped, but the loop index still
            ' counts them. For example, "12--7" yields the parameters @Id0 and @Id2.
            Dim teile() As String = _Id1.Split("-")
            Dim strFilter As String = ""

            For i = 0 To teile.Count - 1
                If teile(i) <> "" Then
                    If strFilter <> "" Then
                        strFilter = strFilter & " or "
                    End If
                    ' AND binds tighter than OR, so each user clause keeps its own Lnogle and
                    ' Aktive conditions. Only user ids go into the SQL text as parameter names,
                    ' never as values.
                    strFilter = strFilter & " Id1 = @Id" & i & " and Lnogle = @Lnogle and Aktive = 1 "
                End If
            Next
            ' With no usable id, nothing is queried and nothing is sent.
            If strFilter <> "" Then
                Dim Phone As String = ""

                Dim con As New SqlClient.SqlConnection
                con.ConnectionString = DatoHelper.conn(0)
                con.Open()
                Try
                Dim ds As DataSet = New DataSet
                Dim da As SqlDataAdapter

                Dim ds3 As DataSet = New DataSet



                Dim sqlselect1 As String = "SELECT SMS,Tlfmob FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where " & strFilter
                Dim da3 As New SqlDataAdapter(sqlselect1, con)
                For i = 0 To teile.Count - 1
                    If teile(i) <> "" Then
                        da3.SelectCommand.Parameters.AddWithValue("@Id" & i, teile(i))
                    End If
                Next
                da3.SelectCommand.Parameters.AddWithValue("@Lnogle", "" & ParameterGrouddata.Lokalnogle)
                da3.Fill(ds3, "SMS")

                For i = 0 To ds3.Tables("SMS").Rows.Count - 1
                    Dim submit As String = "Nej"
                    ' The SMS column holds entries separated by "|", each shaped as kind,weeks.
                    ' Entries of length 0 or 1 are ignored.
                    Dim besked() As String = ds3.Tables("SMS").Rows(i).Item("SMS").ToString.Split("|")
                    Phone = ds3.Tables("SMS").Rows(i).Item("Tlfmob").ToString
                    ' submit only ever turns from "Nej" to "Ja", so one matching entry is enough
                    ' to send.
                    For x = 0 To besked.Count - 1
                        If besked(x).Length > 1 Then
                            Dim Celle() As String = besked(x).Split(",")
                            If Celle(0) = "Personlig" Then
                                If _Type = "Personlig" Then
                                    submit = "Ja"
                                End If
                            End If
                            If Celle(0) = "Arbejdsplan" Then
                                If _Type = "Arbejdsplan" Then
                                    ' For the entry "Arbejdsplan,2", the message goes out only if
                                    ' the date from _Dato falls before now plus 14 days. A
                                    ' non-numeric weeks part makes CInt throw, and the error
                                    ' reaches RunWorkerCompleted.
                                    If DatoHelper.datetodato(_Dato, "") < Now.AddDays(CInt(Celle(1)) * 7) Then
                                        submit = "Ja"
                                    End If
                                End If
                            End If
                            If Celle(0) = "Vagtersalg" Then
                                If _Type = "Vagtersalg" Then
                                    If DatoHelper.datetodato(_Dato, "") < Now.AddDays(CInt(Celle(1)) * 7) Then
                                        submit = "Ja"
                                    End If
                                End If
                            End If
                        End If
                    Next

                    If submit = "Ja" Then
                        ' Only the exact reply "OK" counts as delivered. Any other reply,
                        ' including the "Fejl: " text from a caught exception, queues the message.
                        If Webservices_sms_to_server(Phone, TripleDES.Encrypt(_Message), ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, DatoHelper.Id1toNavn(_UserId1)) = "OK" Then
                        Else
                            ' TOP 1 fetches the table schema so NewRow has the right columns.
                            ' SqlCommandBuilder then builds the INSERT used by Update for the
                            ' added row.
                            sqlselect1 = "select TOP 1 * from Outgoing_SMS "
                            da = New SqlDataAdapter(sqlselect1, con)
                            da.Fill(ds, "Plan")
                            Dim cmd As New SqlCommandBuilder(da)
                            Dim myrowtp As DataRow = ds.Tables("Plan").NewRow()
                            myrowtp("Phone") = Phone
                            myrowtp("Message") = TripleDES.Encrypt(_Message)
                            myrowtp("Ln_Lnogle") = ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle
                            myrowtp("Sent_by") = DatoHelper.Id1toNavn(_UserId1)
                            myrowtp("Oprettet") = Now
                            ds.Tables("Plan").Rows.Add(myrowtp)
                            da.Update(ds, "Plan")

                            con.Close()
                            ' The queued row is then sent along with all other pending rows by
                            ' Send_sms_to_server, which opens its own connection.
                            Send_sms_to_server()
                        End If
                    End If
                Next
                Finally
                    con.Close()
                End Try
            End If
    End Sub
    Public Sub Send_sms_to_server()
        Dim con As New SqlClient.SqlConnection
        con.ConnectionString = DatoHelper.conn(0)
        con.Open()
        Try

        Dim ds As DataSet = New DataSet
        Dim selectsql1 As String
        Dim da As SqlDataAdapter
        selectsql1 = "select * from Outgoing_SMS"
        da = New SqlDataAdapter(selectsql1, con)
        da.Fill(ds, "Plan")
        Dim cmd As New SqlCommandBuilder(da)
        For i = 0 To ds.Tables("Plan").Rows.Count - 1
            ' Rows still marked "Sender" or "Sendt" are skipped. Rows with an empty Handling or an
            ' earlier error text are retried.
            If ds.Tables("Plan").Rows(i).Item("Handling").ToString <> "Sender" And ds.Tables("Plan").Rows(i).Item("Handling").ToString <> "Sendt" Then
                ' The "Sender" mark is saved before calling the service, so a later pass reading
                ' the table treats the row as in progress.
                ds.Tables("Plan").Rows(i).Item("Handling") = "Sender"
                da.Update(ds, "Plan")

                Dim Phone As String = ds.Tables("Plan").Rows(i).Item("Phone")
                Dim Ln_Lnogle As String = ds.Tables("Plan").Rows(i).Item("Ln_Lnogle")
                Dim Sent_by As String = ds.Tables("Plan").Rows(i).Item("Sent_by")
                ' Message is read back as bytes, in the same encrypted form that DoWork stored.
                Dim Status As String = Webservices_sms_to_server(Phone, CType(ds.Tables("Plan").Rows(i).Item("Message"), Byte()), Ln_Lnogle, Sent_by)
                If Status = "OK" Then
                    ds.Tables("Plan").Rows(i).Item("Handling") = "Sendt"
                    da.Update(ds, "Plan")
                Else
                    ' On failure, the returned error text replaces the Handling value, which
                    ' leaves the row eligible for the next retry.
                    ds.Tables("Plan").Rows(i).Item("Handling") = Status
                    da.Update(ds, "Plan")
                End If

            End If
        Next

        Finally
            con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the service's reply or a string starting with "Fejl: ". Callers compare the result
    ''' with "OK" only.
    ''' </summary>
    Public Function Webservices_sms_to_server(Phone As String, message As Byte(), Ln_Lnogle As String, Sent_by As String) As Object
        Try
            ' Forces TLS 1.2 for the whole process before the SOAP client connects.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            Dim sms2 As NORNETIX.Send_sms.Send_smsSoapClient = New NORNETIX.Send_sms.Send_smsSoapClient
            Dim Password As String = "YOUR_SMS_SERVICE_PASSWORD"


            Return sms2.Send_sms_to_server(Password, Phone, message, Ln_Lnogle, Sent_by)

        Catch ex As Exception

            Return "Fejl: " & ex.ToString
        End Try
    End Function


End Module
