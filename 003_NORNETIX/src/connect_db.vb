' Runs the program's SQL Server reads, dataset saves and non-query commands, and shows the retry
' and offline dialogs when the server cannot be reached. Each public method rebuilds its
' connection string on every outer pass. When ParameterGrouddata names a user-code database and
' server, queries that touch those tables are redirected there. The statement is then tried
' several times, with a 2-second pause after each failure. Login_Offline.offline is the shared
' state: when it is True a pass does nothing, and the read methods set it while the retry dialog
' is open. Failures go to the Fejl_log web service along with context from tekst and a
' password-masked connection string from UdenKodeord.
Imports System.Data.SqlClient
Module connect_db
    ''' <summary>
    ''' Pairs a DataSet with a SqlDataAdapter, the same two objects SQL_con and SQL_conV2 return at
    ''' indexes 0 and 1 of an Object array when Commandbuilder is True.
    ''' </summary>
    Public Class DBpacket
        Public ds As DataSet
        Public da As SqlDataAdapter
    End Class

    Dim t As Threading.Thread
    Dim BGWBusy As String = "Nej"


    ''' <summary>
    ''' Fills a DataSet table called name with the result of sqls and returns the DataSet. When
    ''' Commandbuilder is True it returns the array {ds, da, Nothing} instead. Up to 11 outer passes
    ''' each make up to three attempts (ret 0 to 2). If Login_Offline.offline is already True, every
    ''' pass and the final block are skipped, so the result is Nothing. With StopAtError False, the
    ''' first exception returns ds as it stands, possibly without the table.
    ''' </summary>
    Function SQL_conV2(sqls As String, name As String, Ref As String, SQLParm() As SqlParameter, Optional Commandbuilder As Boolean = False, Optional StopAtError As Boolean = True, Optional anotherConn As String = "", Optional Inst As String = "") As Object
        If Inst = "" Then Inst = ParameterGrouddata.Inst

        ' ds and da are created once per call and shared by every pass and attempt, so each Fill
        ' writes into the same table name of the same DataSet.
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter

        Dim ret_DS_err As New DataSet
        ' Brw keeps the latest exception message. It is shown only to a logged-on user whose
        ' lower-cased name starts with "admin".
        Dim Brw As String = "" 'Fejlarbejdning
        For i_ As Integer = 0 To 10
            ' Tested at the start of each outer pass. Once the dialog below leaves offline True,
            ' the remaining passes do nothing.
            If Login_Offline.offline = False Then
                Dim Conn As New SqlConnection
                Dim Completed As Boolean = False
                Dim Connstr As String
                Connstr = DatoHelper.conn(0)
                ' anotherConn replaces the default string before the user-code rewrite below, so
                ' the rewrite still applies to a caller-supplied string.
                If anotherConn <> "" Then Connstr = anotherConn

                ' The rewrite needs both a database name and a server address. If either is empty,
                ' the query runs against Connstr unchanged.
                If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                    ' The plustime markers are tested against the lower-cased query, so any casing
                    ' of those names matches. The trailing spaces on the other markers mean the
                    ' name must be followed by a space in sqls.
                    If InStr(sqls, "Bruger_Planer_Data_SD") <> 0 _
                    OrElse InStr(sqls, "User_Codes ") <> 0 _
                    OrElse InStr(sqls, "Bruger_Planer_Data_SD_Production ") <> 0 _
                    OrElse InStr(sqls, "User_Codes_Log ") <> 0 _
                    OrElse InStr(sqls.ToLower, "from plustime") <> 0 _
                    OrElse InStr(sqls.ToLower, "from plustimelog") <> 0 _
                    Then

                        Connstr = Connstr
                        Dim myArray As String() = Connstr.Split(";"c)
                        Dim newConn As String = ""
                        For i As Integer = 0 To myArray.Length - 1

                            If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "SERVER") > 0 Then myArray(i) = "SERVER=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""
                            If InStr(myArray(i), "DATABASE") > 0 Then myArray(i) = "DATABASE=" & ParameterGrouddata.DatabasenavnUserCode & ""

                            newConn = newConn & myArray(i) & ";"
                        Next
                        Connstr = newConn.Trim(";"c)
                    End If
                End If

                ' Assigned here, but the first attempt overwrites it with the timeout-adjusted
                ' variant.
                Conn.ConnectionString = Connstr

                ' Three attempts per pass. Attempt 0 uses the pooled string, and attempts 1 and 2
                ' append Pooling=false so each of them opens a fresh physical connection instead
                ' of a pooled one.
                For ret As Integer = 0 To 2

                    If Login_Offline.offline = False Then
                        ' On the first attempt only, ",1521;" gets Connect Timeout=60 inserted
                        ' after it and ";Connect Timeout=66" becomes ";Connect Timeout=3". Strings
                        ' with neither pattern pass through unchanged.
                        If ret = 0 Then Conn.ConnectionString = (Connstr.Replace(",1521;", ",1521;Connect Timeout=60;")).Replace(";Connect Timeout=66", ";Connect Timeout=3") ' Connetion timeout

                        ' ConnectionString can only be changed while the connection is closed.
                        ' That is why every success path and the catch close Conn before the next
                        ' attempt assigns a new string.
                        If ret > 0 Then
                            ' forbindelsen er måske ikke aktiveret fra terminalserver
                            Conn.ConnectionString = Connstr & ";Pooling=false"
                        End If

                        Dim cmd As New SqlCommand(sqls, Conn)

                        Try
                            If Conn.State <> ConnectionState.Open Then Conn.Open()
                            ' A SqlParameter can belong to only one parameter collection. The
                            ' parameters are cleared before adding and again after the fill, so
                            ' the same SqlParameter objects can be added to the next attempt's
                            ' command without throwing.
                            cmd.Parameters.Clear()
                            If SQLParm IsNot Nothing Then
                                For i As Integer = 0 To SQLParm.Length - 1
                                    ' Nothing entries in SQLParm are skipped, so a partly filled
                                    ' array is accepted.
                                    If SQLParm(i) IsNot Nothing Then cmd.Parameters.Add(SQLParm(i))
                                Next

                            End If
                            da.SelectCommand = cmd
                            ' Fill leaves an already open connection open, so the explicit Close
                            ' two lines below is what releases it.
                            da.Fill(ds, name)
                            If Commandbuilder = True Then
                                ' Creating the builder is enough. It attaches itself to da and
                                ' generates the insert, update and delete commands from the select
                                ' command when da.Update runs later.
                                Dim cmdb As New SqlCommandBuilder(da)
                            End If
                            cmd.Parameters.Clear()
                            Conn.Close()
                            Completed = True
                        Catch ex As Exception
                            cmd.Parameters.Clear()
                            Brw = ex.Message.ToString
                            ' ConnectionState.Closed is 0, so any other state, such as Open,
                            ' counts as True here.
                            If Conn.State Then Conn.Close()
                            ' With StopAtError False, the first failure returns ds at once, with
                            ' no retries, dialog or log.
                            If StopAtError = False Then
                                SQL_conV2 = ds
                                Exit Function
                            End If
                            ' On the third attempt, the Danish SQL Server network-error text
                            ' forces ret to 4. That triggers the web-service log below and, being
                            ' past the loop bound of 2, ends this pass. So in this method a log
                            ' entry is written only when the third attempt fails with that error.
                            If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                                ret = 4
                            End If
                            Completed = False
                            Try
                                If ret = 4 Then
                                    Try
                                        ' TLS 1.2 is forced process-wide before the SOAP call, and
                                        ' the setting stays in effect for later
                                        ' ServicePointManager connections in the process.
                                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                        Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                        Dim Ft As String = "NorneTix_tjeksum"
                                        ' The entry carries the attempt number, the query, the
                                        ' tekst context block, the connection string with its
                                        ' password masked, and the full exception. Any failure of
                                        ' the log call is swallowed so it cannot interrupt the
                                        ' retries.
                                        Dim str1 As String = FW.Fejl_log(Ft, "Forsøg:  " & ret & " " & sqls & "   " & tekst() & UdenKodeord(Conn.ConnectionString) & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                    Catch
                                    End Try
                                End If
                                Conn.Close()
                                ' The 2-second pause follows every failed attempt. A pass whose
                                ' three attempts all fail waits about 6 seconds plus the
                                ' connection timeouts.
                                System.Threading.Thread.Sleep(2000)
                            Catch
                            End Try
                        End Try
                        If Completed = True Then
                            Exit For
                        End If
                    End If
                Next
                If Completed = True Then
                    If Commandbuilder Then
                        ' ds sits at index 0 and da at index 1, and index 2 is always Nothing.
                        ' Callers must unpack the elements by index.
                        Dim myData As Object() = {ds, da, Nothing}
                        ds.Dispose()
                        SQL_conV2 = myData
                        Exit Function
                    End If
                    SQL_conV2 = ds
                    Exit Function
                Else
                    If StopAtError = False Then
                        SQL_conV2 = ds
                        Exit Function
                    Else
                        If StopAtError Then
                            ' offline is set before any message appears, so other readers see the
                            ' database as unavailable while the user decides. Yes clears it again,
                            ' and the outer loop starts another pass of three attempts.
                            Login_Offline.offline = True
                            MsgBox("Kan ikke kontakte database")
                            ' Only a user whose lower-cased name starts with "admin" sees the raw
                            ' exception message.
                            If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(Brw)
                            Dim msg As String = "Vil du prøve igen?"
                            Dim title As String = "Prøv igen"
                            ' No leaves offline True, shows the offline form and returns whatever
                            ' ds holds.
                            If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                                MsgBox("NorneTix går i offline - beklager fejlen")
                                If Login_Offline.Created = False Then Login_Offline.Show()
                                Login_Offline.BringToFront()
                                SQL_conV2 = ds
                                Exit Function
                            Else
                                Login_Offline.offline = False
                            End If
                        End If
                    End If
                End If
                If Conn.State Then Conn.Close()
            End If
        Next

        ' Reached after all 11 passes fail and the user picks Yes each time. The offline form is
        ' shown while the flag stays False. If offline is True at this point, the function returns
        ' Nothing.
        If StopAtError AndAlso Login_Offline.offline = False Then
            MsgBox("NorneTix går i offline - beklager fejlen")
            If Login_Offline.Created = False Then Login_Offline.Show()
            Login_Offline.BringToFront()

            SQL_conV2 = ds
        End If
    End Function

    ''' <summary>
    ''' Works like SQL_conV2, with three differences: Ref and SQLParm are optional, the offline flag is read
    ''' with a volatile read, and the first error messages go through the first open form.
    ''' </summary>
    Function SQL_con(sqls As String, name As String, Optional Ref As String = "", Optional SQLParm() As SqlParameter = Nothing, Optional Commandbuilder As Boolean = False, Optional StopAtError As Boolean = True, Optional anotherConn As String = "", Optional Inst As String = "") As Object
        If Inst = "" Then Inst = ParameterGrouddata.Inst
        ' For this one exact query text the whole body is skipped and the function returns
        ' Nothing.
        If sqls <> "Select * from Ugeplan where Dato > 20201006 and Dato = 20251006 and Lnogle = 'TestKopi0001'" Then
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter

            Dim ret_DS_err As New DataSet
            Dim Brw As String = "" 'Fejlarbejdning
            For i_ As Integer = 0 To 10

                ' Volatile.Read makes each pass read the current value of the shared flag rather
                ' than a cached one. The per-attempt check below reads the field directly.
                If Not Threading.Volatile.Read(Login_Offline.offline) Then

                    Dim Conn As New SqlConnection

                    Dim Completed As Boolean = False
                    Dim Connstr As String
                    Connstr = DatoHelper.conn(0)
                    If anotherConn <> "" Then Connstr = anotherConn

                    ' Same user-code rewrite as in SQL_conV2: both settings must be non-empty and
                    ' sqls must contain one of the markers.
                    If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                        If InStr(sqls, "Bruger_Planer_Data_SD") <> 0 _
                        OrElse InStr(sqls, "User_Codes ") <> 0 _
                        OrElse InStr(sqls, "Bruger_Planer_Data_SD_Production ") <> 0 _
                        OrElse InStr(sqls, "User_Codes_Log ") <> 0 _
                        OrElse InStr(sqls.ToLower, "from plustime") <> 0 _
                        OrElse InStr(sqls.ToLower, "from plustimelog") <> 0 _
                        Then

                            Connstr = Connstr
                            Dim myArray As String() = Connstr.Split(";"c)
                            Dim newConn As String = ""
                            For i As Integer = 0 To myArray.Length - 1

                                If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                                If InStr(myArray(i), "SERVER") > 0 Then myArray(i) = "SERVER=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                                If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""
                                If InStr(myArray(i), "DATABASE") > 0 Then myArray(i) = "DATABASE=" & ParameterGrouddata.DatabasenavnUserCode & ""

                                newConn = newConn & myArray(i) & ";"
                            Next
                            Connstr = newConn.Trim(";"c)
                        End If
                    End If

                    Conn.ConnectionString = Connstr

                    ' Three attempts per pass, as in SQL_conV2. Here the connection string is
                    ' assigned inside the Try, so a string the connection rejects counts as a
                    ' failed attempt.
                    For ret As Integer = 0 To 2
                        If Not Login_Offline.offline Then
                            Try
                                If ret = 0 Then Conn.ConnectionString = (Connstr.Replace(",1521;", ",1521;Connect Timeout=60;")).Replace(";Connect Timeout=66", ";Connect Timeout=3") ' Connetion timeout

                                If ret > 0 Then
                                    ' forbindelsen er måske ikke aktiveret fra terminalserver
                                    Conn.ConnectionString = Connstr & ";Pooling=false"
                                End If

                                ' Open runs before the command is created, so when Open throws, no
                                ' command or parameters exist for that attempt.
                                If Conn.State <> ConnectionState.Open Then Conn.Open()
                                Dim cmd As New SqlCommand(sqls, Conn)

                                cmd.Parameters.Clear()
                                If SQLParm IsNot Nothing Then
                                    For i As Integer = 0 To SQLParm.Length - 1
                                        If SQLParm(i) IsNot Nothing Then cmd.Parameters.Add(SQLParm(i))
                                    Next
                                End If
                                ' The adapter keeps this attempt's command as its select command.
                                ' This is the command a later SqlCommandBuilder and da.Update work
                                ' from.
                                da.SelectCommand = cmd
                                da.Fill(ds, name)
                                If Commandbuilder Then
                                    Dim cmdb As New SqlCommandBuilder(da)
                                End If
                                cmd.Parameters.Clear()

                                Conn.Close()
                                Completed = True

                            Catch ex As Exception
                                Brw = ex.Message.ToString
                                If Conn.State Then Conn.Close()
                                If StopAtError = False Then
                                    SQL_con = ds
                                    Exit Function
                                End If
                                ' As in SQL_conV2, a network error on the third attempt jumps ret
                                ' to 4, which logs the failure and ends the pass.
                                If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then ret = 4

                                Completed = False
                                Try
                                    If ret = 4 Then
                                        Try
                                            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                            Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                            Dim Ft As String = "NorneTix_tjeksum"
                                            Dim str1 As String = FW.Fejl_log(Ft, "Forsøg:  " & ret & " " & sqls & "   " & tekst() & UdenKodeord(Conn.ConnectionString) & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                        Catch
                                        End Try

                                    End If
                                    Conn.Close()
                                    ' Each failed attempt pauses 2 seconds before the next one.
                                    System.Threading.Thread.Sleep(2000)
                                Catch
                                End Try
                            End Try
                            If Completed = True Then
                                Exit For
                            End If
                        End If
                    Next
                    If Completed = True Then
                        If Commandbuilder Then
                            ' Same array shape as SQL_conV2: ds at index 0, da at index 1, Nothing
                            ' at index 2.
                            Dim myData As Object() = {ds, da, Nothing}
                            ds.Dispose()
                            SQL_con = myData
                            Exit Function
                        End If
                        SQL_con = ds
                        Exit Function
                    Else
                        If StopAtError = False Then
                            SQL_con = ds
                            Exit Function
                        Else
                            If StopAtError Then
                                Login_Offline.offline = True
                                ' Invoke runs the messages on the first open form's thread and
                                ' waits for them to finish. With no open form, they are shown
                                ' directly on the calling thread. The Yes/No question below is
                                ' always shown on the calling thread.
                                If Application.OpenForms.Count > 0 Then
                                    Application.OpenForms(0).Invoke(New VoidDelegate(Sub()
                                                                               MsgBox("Kan ikke kontakte database")
                                                                               If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(Brw)
                                                                           End Sub))

                                Else
                                    MsgBox("Kan ikke kontakte database")
                                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(Brw)
                                End If

                                Dim msg As String = "Vil du prøve igen?"
                                Dim title As String = "Prøv igen"
                                If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                                    MsgBox("NorneTix går i offline - beklager fejlen")
                                    If Login_Offline.Created = False Then Login_Offline.Show()
                                    Login_Offline.BringToFront()
                                    SQL_con = ds
                                    Exit Function
                                Else
                                    ' Yes clears the flag, so the next outer pass runs its
                                    ' attempts again.
                                    Login_Offline.offline = False
                                End If
                            End If
                        End If
                    End If
                    If Conn.State Then Conn.Close()
                End If
            Next

            ' After 11 failed passes answered with Yes, this shows the offline form and returns
            ' ds. With offline True, the function returns Nothing.
            If StopAtError AndAlso Login_Offline.offline = False Then
                MsgBox("NorneTix går i offline - beklager fejlen")
                If Login_Offline.Created = False Then Login_Offline.Show()
                Login_Offline.BringToFront()

                SQL_con = ds
            End If
        End If
    End Function


    ''' <summary>
    ''' Writes the pending changes of table name in ds back through da.Update, with the same pass
    ''' scheme as the read methods but five attempts (ret 0 to 4). It returns Nothing on success and
    ''' when the user gives up. With StopAtError False it returns the string "Fejl" on the first
    ''' failure, and for one caller tag it returns a concurrency message. Sqls only decides the
    ''' user-code rewrite, and Login_Offline.offline is never changed here.
    ''' </summary>
    Function SQL_SaveDatasetV2(ds As DataSet, da As SqlDataAdapter, name As String, from_ As String, SQLParm() As SqlParameter, Optional StopAtError As Boolean = True, Optional anotherConn As String = "", Optional Inst As String = "", Optional Sqls As String = "") As Object
        Dim Brw As String = "" 'Fejlarbejdning
        For i__ As Integer = 0 To 10
            If Login_Offline.offline = False Then

                Dim Conn As New SqlConnection

                Dim Completed As Boolean = False
                Dim Connstr As String
                Connstr = DatoHelper.conn(0)
                If anotherConn <> "" Then Connstr = anotherConn

                If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                    ' Sqls defaults to an empty string, and InStr on it returns 0, so without Sqls
                    ' the rewrite never applies.
                    If InStr(Sqls, "Bruger_Planer_Data_SD") <> 0 _
                    OrElse InStr(Sqls, "User_Codes ") <> 0 _
                    OrElse InStr(Sqls, "Bruger_Planer_Data_SD_Production ") <> 0 _
                    OrElse InStr(Sqls, "User_Codes_Log ") <> 0 _
                    OrElse InStr(Sqls.ToLower, "from plustime") <> 0 _
                    OrElse InStr(Sqls.ToLower, "from plustimelog") <> 0 _
                    Then

                        Connstr = Connstr
                        Dim myArray As String() = Connstr.Split(";"c)
                        Dim newConn As String = ""
                        For i As Integer = 0 To myArray.Length - 1

                            If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "SERVER") > 0 Then myArray(i) = "SERVER=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""
                            If InStr(myArray(i), "DATABASE") > 0 Then myArray(i) = "DATABASE=" & ParameterGrouddata.DatabasenavnUserCode & ""

                            newConn = newConn & myArray(i) & ";"
                        Next
                        Connstr = newConn.Trim(";"c)
                    End If
                End If

                Conn.ConnectionString = Connstr

                ' Five attempts: attempt 0 uses the pooled string, and attempts 1 to 4 append
                ' Pooling=false.
                For ret As Integer = 0 To 4
                    If Login_Offline.offline = False Then
                        ' Each attempt resets the connection string from Connstr.
                        If ret = 0 Then Conn.ConnectionString = Connstr
                        If ret > 0 Then
                            ' forbindelsen er måske ikke aktiveret fra terminalserver
                            Conn.ConnectionString = Connstr & ";Pooling=false"
                        End If
                        Try
                            ' da.Update runs the commands held by da on the connection set on
                            ' those commands, opening and closing it itself if it is closed.
                            If Conn.State <> ConnectionState.Open Then Conn.Open()
                            If SQLParm IsNot Nothing Then
                                For i As Integer = 0 To SQLParm.Length - 1
                                    ' The parameters go onto the select command, from which the
                                    ' command builder derives the update statements. They are
                                    ' cleared after Update and in the catch so the same objects
                                    ' can be added again on the next attempt.
                                    If SQLParm(i) IsNot Nothing Then da.SelectCommand.Parameters.Add(SQLParm(i))
                                Next
                            End If

                            ' Update sends each added, modified and deleted row of the table. On
                            ' success it accepts those changes, so calling again sends nothing for
                            ' them.
                            da.Update(ds, name)
                            da.SelectCommand.Parameters.Clear()
                            Conn.Close()
                            Completed = True
                        Catch ex As Exception
                            da.SelectCommand.Parameters.Clear()
                            Brw = ex.Message.ToString
                            If Conn.State Then Conn.Close()
                            ' For this one caller tag, an update that matched no row is returned
                            ' at once as its message text, with no retry or dialog.
                            If from_ = "DataGridView1_GemCelStopAllowAnotherUserSameWeek" AndAlso Brw = "Concurrency violation: the UpdateCommand affected 0 of the expected 1 records." Then
                                SQL_SaveDatasetV2 = "Concurrency violation: the UpdateCommand affected 0 of the expected 1 records."
                                Exit Function
                            End If
                            ' StopAtError False turns any other failure into the string "Fejl" on
                            ' the first attempt.
                            If StopAtError = False Then
                                SQL_SaveDatasetV2 = "Fejl"
                                Exit Function
                            End If

                            ' On the third or fourth attempt, a network error jumps ret to 4,
                            ' which logs it and ends the pass. On the fifth attempt (ret 4), every
                            ' error is logged.
                            If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                                ret = 4
                            End If
                            Completed = False
                            Try
                                If ret = 4 Then
                                    Try
                                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                        Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                        Dim Ft As String = "NorneTix_tjeksum"
                                        Dim str1 As String = FW.Fejl_log(Ft, "Forsøg: " & ret & " ds save   " & from_ & "  " & tekst() & UdenKodeord(Conn.ConnectionString) & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                    Catch
                                    End Try
                                End If

                                Conn.Close()
                                System.Threading.Thread.Sleep(2000)
                            Catch
                            End Try
                        End Try
                        If Completed = True Then Exit For
                    End If
                Next
                ' Success leaves the return value unset, so the caller receives Nothing.
                If Completed = True Then

                    Exit Function
                Else
                    If StopAtError = False Then Exit Function
                    MsgBox("Kan ikke kontakte database")
                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(Brw)
                    Dim msg As String = "Vil du prøve igen?"
                    Dim title As String = "Prøv igen"
                    ' No shows the offline form and returns Nothing without changing
                    ' Login_Offline.offline. Yes falls through, and the outer loop starts another
                    ' pass of five attempts.
                    If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                        MsgBox("NorneTix går i offline - beklager fejlen")
                        If Login_Offline.Created = False Then Login_Offline.Show()
                        Login_Offline.BringToFront()
                        Exit Function

                    End If
                End If
                If Conn.State Then Conn.Close()
            End If
        Next
        ' Reached after 11 failed passes. The function still returns Nothing.
        MsgBox("NorneTix går i offline - beklager fejlen")
        If Login_Offline.Created = False Then Login_Offline.Show()
        Login_Offline.BringToFront()
    End Function

    ''' <summary>
    ''' Same as SQL_SaveDatasetV2 except for three differences. SQLParm is optional. The select
    ''' command's parameters are cleared before new ones are added. The connection string is
    ''' assigned inside the Try, so a string the connection rejects counts as a failed attempt.
    ''' </summary>
    Function SQL_SaveDataset(ds As DataSet, da As SqlDataAdapter, name As String, from_ As String, Optional SQLParm() As SqlParameter = Nothing, Optional StopAtError As Boolean = True, Optional anotherConn As String = "", Optional Inst As String = "", Optional Sqls As String = "") As Object
        Dim Brw As String = "" 'Fejlarbejdning
        For i__ As Integer = 0 To 10
            If Login_Offline.offline = False Then

                Dim Conn As New SqlConnection

                Dim Completed As Boolean = False
                Dim Connstr As String
                Connstr = DatoHelper.conn(0)
                If anotherConn <> "" Then Connstr = anotherConn

                If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                    If InStr(Sqls, "Bruger_Planer_Data_SD") <> 0 _
                    OrElse InStr(Sqls, "User_Codes ") <> 0 _
                    OrElse InStr(Sqls, "Bruger_Planer_Data_SD_Production ") <> 0 _
                    OrElse InStr(Sqls, "User_Codes_Log ") <> 0 _
                    OrElse InStr(Sqls.ToLower, "from plustime") <> 0 _
                    OrElse InStr(Sqls.ToLower, "from plustimelog") <> 0 _
                    Then

                        Connstr = Connstr
                        Dim myArray As String() = Connstr.Split(";"c)
                        Dim newConn As String = ""
                        For i As Integer = 0 To myArray.Length - 1

                            If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "SERVER") > 0 Then myArray(i) = "SERVER=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""
                            If InStr(myArray(i), "DATABASE") > 0 Then myArray(i) = "DATABASE=" & ParameterGrouddata.DatabasenavnUserCode & ""

                            newConn = newConn & myArray(i) & ";"
                        Next
                        Connstr = newConn.Trim(";"c)
                    End If
                End If

                Conn.ConnectionString = Connstr

                For ret As Integer = 0 To 4
                    If Login_Offline.offline = False Then
                        Try
                            If ret = 0 Then Conn.ConnectionString = Connstr
                            If ret > 0 Then
                                ' forbindelsen er måske ikke aktiveret fra terminalserver
                                Conn.ConnectionString = Connstr & ";Pooling=false"
                            End If
                            If Conn.State <> ConnectionState.Open Then Conn.Open()
                            If SQLParm IsNot Nothing Then
                                ' Clearing first drops any parameters left on the select command
                                ' by an earlier call or attempt. When SQLParm is Nothing, existing
                                ' parameters stay in place for Update.
                                da.SelectCommand.Parameters.Clear()
                                For i As Integer = 0 To SQLParm.Length - 1
                                    If SQLParm(i) IsNot Nothing Then da.SelectCommand.Parameters.Add(SQLParm(i))
                                Next
                            End If

                            da.Update(ds, name)
                            da.SelectCommand.Parameters.Clear()
                            Conn.Close()
                            Completed = True
                        Catch ex As Exception
                            Brw = ex.Message.ToString
                            If Conn.State Then Conn.Close()
                            ' Same single caller-tag case as in SQL_SaveDatasetV2: a zero-row
                            ' update returns the message text immediately.
                            If from_ = "DataGridView1_GemCelStopAllowAnotherUserSameWeek" AndAlso Brw = "Concurrency violation: the UpdateCommand affected 0 of the expected 1 records." Then
                                SQL_SaveDataset = "Concurrency violation: the UpdateCommand affected 0 of the expected 1 records."
                                Exit Function
                            End If
                            If StopAtError = False Then
                                SQL_SaveDataset = "Fejl"
                                Exit Function
                            End If

                            ' On the third or fourth attempt, a network error jumps to the logging
                            ' attempt. The fifth attempt logs any error.
                            If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                                ret = 4
                            End If
                            Completed = False
                            Try
                                If ret = 4 Then
                                    Try
                                        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                        Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                        Dim Ft As String = "NorneTix_tjeksum"
                                        Dim str1 As String = FW.Fejl_log(Ft, "Forsøg: " & ret & " ds save   " & from_ & "  " & tekst() & UdenKodeord(Conn.ConnectionString) & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                    Catch
                                    End Try

                                End If
                                Conn.Close()
                                System.Threading.Thread.Sleep(2000)
                            Catch
                            End Try
                        End Try
                        If Completed = True Then Exit For
                    End If
                Next
                If Completed = True Then

                    Exit Function
                Else
                    If StopAtError = False Then Exit Function
                    MsgBox("Kan ikke kontakte database")
                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(Brw)
                    Dim msg As String = "Vil du prøve igen?"
                    Dim title As String = "Prøv igen"
                    ' No returns Nothing after showing the offline form. Yes starts the next outer
                    ' pass. The offline flag is not touched either way.
                    If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                        MsgBox("NorneTix går i offline - beklager fejlen")
                        If Login_Offline.Created = False Then Login_Offline.Show()
                        Login_Offline.BringToFront()
                        Exit Function

                    End If
                End If
                If Conn.State Then Conn.Close()
            End If
        Next
        ' After 11 passes the offline form is shown and Nothing is returned.
        MsgBox("NorneTix går i offline - beklager fejlen")
        If Login_Offline.Created = False Then Login_Offline.Show()
        Login_Offline.BringToFront()
    End Function

    ''' <summary>
    ''' Runs sql as a non-query and returns the row count from ExecuteNonQuery, which is -1 for
    ''' statements that report no count. It returns 0 when it gives up. Each of up to 11 passes
    ''' makes five attempts, and a success returns immediately from inside the attempt loop. Inside
    ''' a pass, Login_Offline.offline is checked only at the start, not per attempt.
    ''' </summary>
    Function SQL_commandV2(sql As String, Ref As String, SQLParm() As SqlParameter, Optional StopAtError As Boolean = True, Optional anotherConn As String = "") As Object
        Dim er As String = ""
        Dim Resultat As Integer = 0

        For i_ As Integer = 0 To 10

            If Login_Offline.offline = False Then
                Dim Connstr As String
                Connstr = DatoHelper.conn(0)

                If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                    ' Unlike the read methods, this list also matches "into plustime" so inserts
                    ' reach the user-code database. It has no Bruger_Planer_Data_SD markers.
                    If InStr(sql, "User_Codes_Log") <> 0 _
                    OrElse InStr(sql, "User_Codes ") <> 0 _
                    OrElse InStr(sql.ToLower, "from plustime") <> 0 _
                    OrElse InStr(sql.ToLower, "from plustimelog") <> 0 _
                    OrElse InStr(sql.ToLower, "into plustime") <> 0 _
                    OrElse InStr(sql.ToLower, "into plustimelog") <> 0 _
                    Then

                        Connstr = Connstr
                        Dim myArray As String() = Connstr.Split(";"c)
                        Dim newConn As String = ""
                        For i As Integer = 0 To myArray.Length - 1

                            ' Only the Data Source and Initial Catalog segments are replaced. A
                            ' string that uses the SERVER or DATABASE keys keeps pointing at the
                            ' default server.
                            If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""

                            newConn = newConn & myArray(i) & ";"
                        Next
                        Connstr = newConn.Trim(";"c)
                    End If
                End If

                ' Conn is built from the possibly rewritten string, but anotherConn then replaces
                ' Connstr and attempt 0 assigns it. Here a caller-supplied string therefore wins
                ' over the rewrite, the reverse of the read methods.
                Dim Conn As New SqlConnection(Connstr)
                Dim Completed As Boolean = False
                If anotherConn <> "" Then Connstr = anotherConn

                Dim cmd As SqlCommand = Nothing

                For ret As Integer = 0 To 4
                    Try
                        If ret = 0 Then Conn.ConnectionString = Connstr
                        ' Only on the fifth attempt is a Connect Timeout of 15 raised to 25,
                        ' before Pooling=false is appended. Connstr is rebuilt on the next outer
                        ' pass, so the change does not carry over.
                        If ret = 4 Then Connstr = Connstr.Replace(";Connect Timeout=15", ";Connect Timeout=25") ' Connetion timeout

                        If ret > 0 Then
                            ' forbindelsen er måske ikke aktiveret fra terminalserver
                            Conn.ConnectionString = Connstr & ";Pooling=false"
                        End If
                        If Conn.State <> ConnectionState.Open Then Conn.Open()
                        ' A new command is created per attempt. If Open throws, cmd still refers
                        ' to the previous attempt's command or is Nothing.
                        cmd = New SqlCommand(sql, Conn)
                        If SQLParm IsNot Nothing Then
                            For i As Integer = 0 To SQLParm.Length - 1
                                If SQLParm(i) IsNot Nothing Then cmd.Parameters.Add(SQLParm(i))
                            Next
                        End If
                        cmd.CommandType = CommandType.Text
                        Resultat = cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                        Conn.Close()
                        Completed = True

                        ' The return value is set inside the Try. The Exit Function after End Try
                        ' is reached only when no exception occurred, because the catch always
                        ' ends with Continue For.
                        SQL_commandV2 = Resultat
                    Catch ex As Exception
                        If cmd IsNot Nothing Then cmd.Parameters.Clear()
                        er = ex.Message.ToString
                        If Conn.State Then Conn.Close()
                        If StopAtError = False Then
                            SQL_commandV2 = 0
                            Exit Function
                        End If
                        ' On the third or fourth attempt, a network error sets ret to 4, so the
                        ' failure is logged and Continue For moves ret to 5, which ends the loop.
                        If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                            ret = 4
                        End If
                        Try
                            If ret = 4 Then
                                Try
                                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                    Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                    Dim Ft As String = "NorneTix_tjeksum"
                                    ' Ref appears only in this logged message and plays no other
                                    ' part in the method.
                                    Dim str1 As String = FW.Fejl_log(Ft, "Forsøg: " & ret & " " & sql & " " & Ref & "   " & tekst() & UdenKodeord(Conn.ConnectionString) & "    " & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                Catch
                                End Try


                            End If
                            Conn.Close()
                            System.Threading.Thread.Sleep(2000)
                        Catch
                        End Try
                        Continue For
                    End Try
                    Exit Function
                Next
                ' After five failed attempts the dialog is shown. Neither answer sets
                ' Login_Offline.offline. No returns at once; Yes runs the next pass.
                If Completed = False Then
                    If StopAtError = False Then
                        SQL_commandV2 = Resultat
                        Exit Function
                    End If
                    MsgBox("Kan ikke kontakte databasen. Handling ikke gemt")
                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(er)
                    Dim msg As String = "Vil du prøve igen?"
                    Dim title As String = "Prøv igen"

                    ' No shows the offline form and returns 0, since Resultat is still 0 after
                    ' failed attempts.
                    If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                        MsgBox("NorneTix går i offline - beklager fejlen")
                        If Login_Offline.Created = False Then Login_Offline.Show()
                        Login_Offline.BringToFront()
                        SQL_commandV2 = Resultat
                        Exit Function

                    End If
                End If

                If Conn.State Then Conn.Close()
            End If
        Next

        ' After 11 passes answered with Yes, the offline form is shown and 0 is returned.
        MsgBox("NorneTix går i offline - beklager fejlen")
        If Login_Offline.Created = False Then Login_Offline.Show()
        Login_Offline.BringToFront()
        SQL_commandV2 = Resultat
    End Function

    ''' <summary>
    ''' Same scheme as SQL_commandV2, with Ref and SQLParm optional. Statements whose lower-cased
    ''' text contains "normtimer" or "workrulessaved" get special handling. They run under READ
    ''' UNCOMMITTED with a 5-second command timeout, deadlocks on them are retried briefly, and
    ''' timeouts on them return 0 without a dialog.
    ''' </summary>
    Function SQL_command(sql As String, Optional Ref As String = "", Optional SQLParm() As SqlParameter = Nothing, Optional StopAtError As Boolean = True, Optional anotherConn As String = "") As Object
        Dim er As String = ""
        Dim Resultat As Integer = 0
        ' Both flags are computed once from the lower-cased text and steer the isolation setting
        ' and the two filtered catch blocks below.
        Dim isWorkRulesQuery As Boolean = InStr(sql.ToLower, "normtimer") > 0
        Dim updateWorkrules As Boolean = InStr(sql.ToLower, "workrulessaved") > 0

        For i_ As Integer = 0 To 10

            If Login_Offline.offline = False Then
                Dim Connstr As String
                Connstr = DatoHelper.conn(0)

                If ParameterGrouddata.DatabasenavnUserCode <> "" AndAlso ParameterGrouddata.DatabasenavnUserCode_IP <> "" Then
                    ' The " WeekNorm " marker needs a space on both sides. Unlike SQL_commandV2,
                    ' inserts into plustime are not redirected.
                    If InStr(sql, "User_Codes_Log") <> 0 _
                    OrElse InStr(sql, "User_Codes ") <> 0 _
                    OrElse InStr(sql, " WeekNorm ") <> 0 _
                    OrElse InStr(sql.ToLower, "from plustime") <> 0 _
                    OrElse InStr(sql.ToLower, "from plustimelog") <> 0 _
                    Then

                        Connstr = Connstr
                        Dim myArray As String() = Connstr.Split(";"c)
                        Dim newConn As String = ""
                        For i As Integer = 0 To myArray.Length - 1

                            If InStr(myArray(i), "Data Source") > 0 Then myArray(i) = "Data Source=" & ParameterGrouddata.DatabasenavnUserCode_IP & ""
                            If InStr(myArray(i), "Initial Catalog") > 0 Then myArray(i) = "Initial Catalog=" & ParameterGrouddata.DatabasenavnUserCode & ""

                            newConn = newConn & myArray(i) & ";"
                        Next
                        Connstr = newConn.Trim(";"c)
                    End If
                End If

                Dim Conn As New SqlConnection(Connstr)
                Dim Completed As Boolean = False
                ' As in SQL_commandV2, anotherConn is assigned after Conn is built and takes
                ' effect through attempt 0, overriding the user-code rewrite.
                If anotherConn <> "" Then Connstr = anotherConn

                Dim cmd As SqlCommand = Nothing

                For ret As Integer = 0 To 4
                    Try
                        If ret = 0 Then Conn.ConnectionString = Connstr
                        ' Only the fifth attempt raises a Connect Timeout of 15 to 25.
                        If ret = 4 Then Connstr = Connstr.Replace(";Connect Timeout=15", ";Connect Timeout=25")
                        If ret > 0 Then
                            Conn.ConnectionString = Connstr & ";Pooling=false"
                        End If
                        If Conn.State <> ConnectionState.Open Then Conn.Open()
                        cmd = New SqlCommand(sql, Conn)

                        If isWorkRulesQuery OrElse updateWorkrules Then
                            ' A separate statement sets the isolation level on the same open
                            ' connection. It is a session setting, so it applies to the main
                            ' command that runs next on that connection.
                            Dim isoCmd As New SqlCommand("SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED", Conn)
                            isoCmd.ExecuteNonQuery()
                            ' 5 seconds instead of the 30-second default, so a blocked work-rules
                            ' statement fails quickly into the timeout handler below.
                            cmd.CommandTimeout = 5
                        End If

                        If SQLParm IsNot Nothing Then
                            For i As Integer = 0 To SQLParm.Length - 1
                                If SQLParm(i) IsNot Nothing Then cmd.Parameters.Add(SQLParm(i))
                            Next
                        End If
                        cmd.CommandType = CommandType.Text
                        Resultat = cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                        Conn.Close()
                        Completed = True

                        SQL_command = Resultat

                    Catch ex As SqlException When (isWorkRulesQuery AndAlso ex.Number = 1205) OrElse (updateWorkrules AndAlso ex.Number = 1205)
                        ' ERROR 1205: venter på lås i perioden opgaver er forskudt
                        ' error -2: Timeout grundet på 1205
                        If cmd IsNot Nothing Then cmd.Parameters.Clear()
                        If Conn.State Then Conn.Close()
                        ' SQL Server error 1205 (deadlock victim) on the first or second attempt
                        ' sleeps a random 50 to 199 ms and retries. On the third attempt the
                        ' result is set to 0 and control reaches the Exit Function below, with no
                        ' log or dialog. The random pause keeps two clients that deadlocked from
                        ' retrying in step.
                        If ret < 2 Then
                            Threading.Thread.Sleep(New Random().Next(50, 200))
                            Continue For
                        End If
                        SQL_command = 0
                    Catch ex As SqlException When (isWorkRulesQuery AndAlso ex.Number = -2) OrElse (updateWorkrules AndAlso ex.Number = -2)
                        If cmd IsNot Nothing Then cmd.Parameters.Clear()
                        If Conn.State Then Conn.Close()
                        ' A timeout (SqlException number -2) on a work-rules statement returns 0
                        ' at once, with no retry, log or dialog. Other statements that time out go
                        ' through the general handler.
                        SQL_command = 0
                        Exit Function
                    Catch ex As Exception
                        If cmd IsNot Nothing Then cmd.Parameters.Clear()
                        er = ex.Message.ToString
                        If Conn.State Then Conn.Close()
                        If StopAtError = False Then
                            SQL_command = 0
                            Exit Function
                        End If
                        ' Other failures follow the SQL_commandV2 path: network errors on later
                        ' attempts jump to the logged fifth attempt.
                        If ret > 1 AndAlso InStr(ex.Message.ToString, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                            ret = 4
                        End If
                        Try
                            If ret = 4 Then
                                Try
                                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                    Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                    Dim Ft As String = "NorneTix_tjeksum"
                                    Dim str1 As String = FW.Fejl_log(Ft, "Forsøg: " & ret & " " & sql & " " & Ref & "   " & tekst() & UdenKodeord(Conn.ConnectionString) & "    " & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                Catch
                                End Try

                            End If
                            Conn.Close()
                            System.Threading.Thread.Sleep(2000)
                        Catch
                        End Try
                        Continue For
                    End Try
                    ' Reached after a success, or after the third deadlock on a work-rules
                    ' statement. Every other failure ends with Continue For.
                    Exit Function
                Next
                If Completed = False Then
                    If StopAtError = False Then
                        SQL_command = Resultat
                        Exit Function
                    End If
                    MsgBox("Kan ikke kontakte databasen. Handling ikke gemt")
                    If Plan_funk.Logon_user IsNot Nothing AndAlso Plan_funk.Logon_user.Navn.ToLower.IndexOf("admin") = 0 Then MsgBox(er)
                    Dim msg As String = "Vil du prøve igen?"
                    Dim title As String = "Prøv igen"
                    ' No returns 0 after showing the offline form. Yes starts the next outer pass
                    ' of five attempts.
                    If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                        MsgBox("NorneTix går i offline - beklager fejlen")
                        If Login_Offline.Created = False Then Login_Offline.Show()
                        Login_Offline.BringToFront()
                        SQL_command = Resultat
                        Exit Function

                    End If
                End If

                If Conn.State Then Conn.Close()
            End If
        Next

        ' After 11 passes answered with Yes, the offline form is shown and 0 is returned.
        MsgBox("NorneTix går i offline - beklager fejlen")
        If Login_Offline.Created = False Then Login_Offline.Show()
        Login_Offline.BringToFront()
        SQL_command = Resultat
    End Function

    ''' <summary>
    ''' Reads sql into a table named DSset. With add False it edits the first row, and with add True
    ''' it appends a new row. The values come from name/value pairs in object_array, an n×2 array
    ''' with column names in column 0 and values in column 1, and the change is written back with a
    ''' command builder. It uses DatoHelper.conn("c"), with no user-code rewrite and no anotherConn.
    ''' There are five attempts per pass and up to 11 passes.
    ''' </summary>
    Sub SQL_command_insert_add(add As Boolean, sql As String, object_array(,) As Object, ref As String, Optional StopAtError As Boolean = True)
        For i_ As Integer = 0 To 10
            If Login_Offline.offline = False Then
                Dim Conn As New SqlConnection
                Dim Completed As Boolean = False
                Conn.ConnectionString = DatoHelper.conn("c")
                For ret As Integer = 0 To 4
                    Try
                        If ret = 0 Then Conn.ConnectionString = DatoHelper.conn("c")
                        If ret > 0 Then
                            ' Attempts after the first append Pooling=false, as in the other
                            ' methods.
                            Conn.ConnectionString = DatoHelper.conn("c") & ";Pooling=false"
                        End If
                        If Conn.State <> ConnectionState.Open Then Conn.Open()
                        Dim ds As New DataSet
                        Dim da As New SqlDataAdapter(sql, Conn)
                        ' Only the first attempt limits the select to 20 seconds. Later attempts
                        ' use a fresh adapter with the default command timeout.
                        If ret = 0 Then da.SelectCommand.CommandTimeout = 20
                        ' The whole read-edit-write sequence repeats on each attempt with a fresh
                        ' DataSet and adapter, so a failed attempt leaves nothing half-applied in
                        ' memory.
                        da.Fill(ds, "DSset")
                        Dim cmdb As New SqlCommandBuilder(da)
                        If add = False Then
                            ' Length counts every cell, so a 3×2 array has Length 6 and the loop
                            ' runs for i = 0, 1, 2. The Double counter is converted to an Integer
                            ' index.
                            For i As Double = 0 To object_array.Length / 2 - 1
                                ' Only row 0 is changed, so sql must return the row to edit first.
                                ' With no rows, Rows(0) throws and the attempt counts as failed.
                                ' Pairs whose name entry compares equal to Nothing are skipped.
                                If object_array(i, 0) <> Nothing Then ds.Tables("DSset").Rows(0)(object_array(i, 0)) = object_array(i, 1)
                            Next
                        Else
                            ' The new row starts with the table's column defaults. Only the named
                            ' columns are set before it is added.
                            Dim dr As DataRow = ds.Tables("DSset").NewRow
                            For i As Double = 0 To object_array.Length / 2 - 1
                                If object_array(i, 0) <> Nothing Then dr(object_array(i, 0)) = object_array(i, 1)
                            Next
                            ds.Tables("DSset").Rows.Add(dr)
                        End If
                        ' Update runs the builder's UPDATE for the edited row or its INSERT for
                        ' the added row.
                        da.Update(ds, "DSset")
                        Conn.Close()
                        Completed = True

                    Catch ex As Exception
                        If Conn.State Then Conn.Close()
                        If StopAtError = False Then Exit Sub
                        ' Unlike the other methods, this compares the complete Danish error-26
                        ' message for equality. Any differently worded network error does not
                        ' shorten the attempts, and only the fifth attempt is logged.
                        If ret > 1 AndAlso (ex.Message.ToString = "Der opstod en netværksrelateret eller forekomstspecifik fejl, da det blev forsøgt at oprette forbindelse til SQL Server. Serveren blev ikke fundet, eller der var ikke adgang til den. Kontroller, at forekomstnavnet er korrekt, og at SQL Server er konfigureret til at tillade fjernforbindelser. (provider: SQL-netværksgrænseflade, error: 26 - Fejl ved søgning efter angivet server/forekomst.)") Then
                            ret = 4
                        End If

                        Completed = False
                        Try
                            If ret = 4 Then
                                Try
                                    Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                                    Dim FW As New Fejl_log_services.Fejl_logSoapClient
                                    Dim Ft As String = "NorneTix_tjeksum"
                                    Dim str1 As String = FW.Fejl_log(Ft, "Forsøg: " & ret & " " & sql & tekst() & UdenKodeord(Conn.ConnectionString) & "   " & ex.ToString, ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle, ex.ToString)
                                Catch
                                End Try

                            End If
                            Conn.Close()
                            System.Threading.Thread.Sleep(2000)
                        Catch
                        End Try
                    End Try
                    If Completed = True Then Exit For
                Next
                If Completed = True Then Exit Sub
                If StopAtError = False Then Exit Sub
                MsgBox("Kan ikke kontakte database")
                Dim msg As String = "Vil du prøve igen?"
                Dim title As String = "Prøv igen"
                ' No shows the offline form but does not leave. After either answer the outer loop
                ' goes on to its next pass, which is skipped only if Login_Offline.offline has
                ' become True.
                If MessageBox.Show(msg, title, MessageBoxButtons.YesNo) = DialogResult.No Then
                    MsgBox("NorneTix går i offline - beklager fejlen")
                    If Login_Offline.Created = False Then Login_Offline.Show()
                    Login_Offline.BringToFront()

                End If
                If Conn.State Then Conn.Close()
            End If
        Next
        ' After 11 passes the offline form is shown and the sub ends without raising an error.
        MsgBox("NorneTix går i offline - beklager fejlen")
        If Login_Offline.Created = False Then Login_Offline.Show()
        Login_Offline.BringToFront()

    End Sub

    ''' <summary>
    ''' Returns connstr with any non-empty password replaced by four asterisks, for log messages.
    ''' The builder writes the string back in its own canonical key form, so the result can differ
    ''' from the input beyond the password. A string it cannot parse yields an empty string.
    ''' </summary>
    Private Function UdenKodeord(connstr As String) As String
        Try
            Dim csb As New SqlConnectionStringBuilder(connstr)
            If csb.Password <> "" Then csb.Password = "****"
            Return csb.ConnectionString
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the multi-line context block added to each logged error. It holds the plan number,
    ''' the executing assembly's file version, Ln and Lokalnogle joined by an underscore, the
    ''' machine name and the logged-on user's name. Apostrophes in the name become an acute accent,
    ''' and with no logged-on user the name reads "Nothing??".
    ''' </summary>
    Function tekst()
        Dim licens As String = Loginform.Licens.Text
        Dim Navn As String = ""
        If Plan_funk.Logon_user IsNot Nothing Then
            Navn = Plan_funk.Logon_user.Navn.Replace("'", "´")
        Else
            Navn = "Nothing??"
        End If

        Dim comp_name As String = System.Environment.MachineName
        ' FileVersion comes from the version resource of the assembly file on disk, read from its
        ' Location path.
        Dim version_ As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion.ToString
        Dim plan As String = Plan_new.plannr

        ' The trailing blank lines separate this block from the masked connection string and
        ' exception text that the callers append right after it.
        Return vbNewLine & "Plan: " & plan & vbNewLine & "Version: " & version_ & vbNewLine & ParameterGrouddata.Ln & "_" & ParameterGrouddata.Lokalnogle & vbNewLine & vbNewLine & "Computer: " & comp_name & vbNewLine & vbNewLine & "Navn: " & Navn & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine
    End Function


End Module
