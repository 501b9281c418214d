' Builds, for every third row of DataGridView1, the shared-employee entries that fill the row
' beneath it, grouped per date column in the sharedEployeesParameter array. A first pass over the
' rows gathers each distinct department key from the rows' FromDepLnogle and ToDepLnogle lists. It
' resolves each key to a SQL connection string through the licence web service. For each From
' entry whose key is new, it also reads that user's ToDepLnogle from the remote Bruger_planer
' table. A second pass hands these key/connection pairs to
' Plan_new_Oversigt_Funk.GetFunktionForSharedEmployees for each row's date window. It then copies
' the returned entries into free slots of the matching grid column.
Imports System.Threading
Imports Independentsoft.Exchange
Imports System.Linq
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports Renci.SshNet
Imports System.Linq.Expressions
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports System.Web.UI
Imports System.Web
Imports System.Net.Http
Imports System.Net.Mail
Imports Independentsoft.Webdav
Imports System.Data.SqlClient

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Public Sub GetSharedEmployees1()
        ' VB bounds are inclusive, so this allows Rows.Count+1 rows, Columns.Count+1 columns, 21
        ' slots (0-20) and 7 fields per slot; every call discards the previous content.
        ReDim sharedEployeesParameter(DataGridView1.Rows.Count, DataGridView1.Columns.Count, 20, 6)
        Array.Clear(sharedEployeesParameter, 0, sharedEployeesParameter.Length)
        ' LastDate is yesterday in the integer form that is later compared with the column Tag
        ' values, and it becomes the lower bound of the date window.
        Dim HistoricalDate = DateTime.Now.AddDays(-1)
        Dim LastDate As Integer = DatoHelper.datotodate(HistoricalDate)
        ' When the logged-on user's Super string contains "-<Plannr>-" or "-<Plannr>(", LastDate
        ' drops to 19000101, so the window is not raised to yesterday.
        If Plan_funk.Logon_user IsNot Nothing AndAlso (InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Plan_funk.Logon_user.Super, "-" & Plannr & "(") > 0) Then
            LastDate = 19000101
        End If

        ' Row n holds a department key in column 0 and its connection string in column 1; depc
        ' counts the filled rows.
        Dim depKeys(1000, 1) As Object
        Dim depc As Integer = 0
        ' udats is a comma-wrapped list of keys already resolved; after adding "A1" it reads
        ' ",A1,", and the lookup ",A1," then matches, so each key is resolved only once.
        Dim udats = ","

        ' Employee rows are read at 1, 4, 7, …, and their Tag holds the Norm.ReturnStruct with the
        ' SingleUser lists.
        For zz = 1 To DataGridView1.Rows.Count - 1 Step 3
            Dim fs As Norm.ReturnStruct = DataGridView1.Rows(zz).DefaultCellStyle.Tag
            If (fs.SingleUser IsNot Nothing AndAlso (fs.SingleUser.FromDepLnogle <> "")) OrElse (fs.SingleUser IsNot Nothing AndAlso (fs.SingleUser.ToDepLnogle <> "")) Then

                ' Each "|" entry is split on "/", where part 0 is the department key and part 2 is
                ' the user id used in the Bruger_planer query.
                Dim sharedUserlistFrom As String() = fs.SingleUser.FromDepLnogle.Split("|")
                Dim AfdGrFrom As String = ""
                If sharedUserlistFrom.Count > 0 AndAlso sharedUserlistFrom(0) <> "" Then
                    For i = 0 To sharedUserlistFrom.Length - 1
                        Dim useralready As String() = sharedUserlistFrom(i).Split("/")
                        If InStr(udats & ",", "," & useralready(0) & ",") = 0 Then

                            depKeys(depc, 0) = useralready(0)

                            'Henter basen fra plannr
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            Dim ws As New Licensnogle_webservices.LnSoapClient
                            ws.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)
                            Dim auth As New Licensnogle_webservices.AuthenticationHeader
                            auth.UserName = ParameterGrouddata.WsAuthUsernameExt
                            auth.Password = ParameterGrouddata.WsAuthPasswordExt

                            ' The key goes out TripleDES-encrypted and the reply is decrypted,
                            ' giving a space-separated string whose items 2 to 5 become server,
                            ' database, user and password.
                            Dim DanBeskytBaseEtc As String = TripleDES.Decrypt(ws.LicencsnogleCrypt(auth, TripleDES.Encrypt(useralready(0)))).ToString
                            Dim GroupFIXBaseEtcTema As String() = DanBeskytBaseEtc.Replace(";Connect Timeout", ";ConnectTimeout").Trim(" ").Split(" ")

                            Dim DestinationRemoteConnString As String = "SERVER=" & GroupFIXBaseEtcTema(2).Replace(";ConnectTimeout", ";Connect Timeout") & "; DATABASE=" & GroupFIXBaseEtcTema(3) & "; UID=" & GroupFIXBaseEtcTema(4) & "; PWD=" & GroupFIXBaseEtcTema(5) & ""
                            If DestinationRemoteConnString Is Nothing Then DestinationRemoteConnString = ""
                            depKeys(depc, 1) = DestinationRemoteConnString

                            Dim userPermissions As DataSet
                            Dim RemoteConnString As String = DestinationRemoteConnString
                            ' Runs against the key's own database; the user id has its quotes
                            ' doubled before it is placed in the SQL text.
                            userPermissions = SQL_con("select * from Bruger_planer where UserId = '" & useralready(2).Replace("'", "''") & "' ", "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, RemoteConnString, "")
                            ' Only the first row's ToDepLnogle is used, and each new From key
                            ' overwrites the previous value, so the To pass uses the value from
                            ' the last such key.
                            AfdGrFrom = userPermissions.Tables("Bruger").Rows(0).Item("ToDepLnogle").ToString
                            udats = udats & useralready(0) & ","
                            depc = depc + 1
                        End If
                    Next i
                End If

                If AfdGrFrom <> "" OrElse fs.SingleUser.ToDepLnogle <> "" Then
                    ' When no remote value was read, the row's own ToDepLnogle list is used
                    ' instead.
                    If AfdGrFrom = "" Then AfdGrFrom = fs.SingleUser.ToDepLnogle
                    Dim sharedUserlistTo As String() = AfdGrFrom.Split("|")
                    If sharedUserlistTo.Count > 0 AndAlso sharedUserlistTo(0) <> "" Then
                        For i = 0 To sharedUserlistTo.Length - 1
                            Dim useralready As String() = sharedUserlistTo(i).Split("/")
                            ' To entries only need a connection string; no Bruger_planer lookup is
                            ' done here.
                            If InStr(udats & ",", "," & useralready(0) & ",") = 0 Then

                                depKeys(depc, 0) = useralready(0)

                                'Henter basen fra plannr
                                System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                                Dim ws As New Licensnogle_webservices.LnSoapClient
                                ws.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)
                                Dim auth As New Licensnogle_webservices.AuthenticationHeader
                                auth.UserName = ParameterGrouddata.WsAuthUsernameExt
                                auth.Password = ParameterGrouddata.WsAuthPasswordExt

                                Dim DanBeskytBaseEtc As String = TripleDES.Decrypt(ws.LicencsnogleCrypt(auth, TripleDES.Encrypt(useralready(0)))).ToString
                                Dim GroupFIXBaseEtcTema As String() = DanBeskytBaseEtc.Replace(";Connect Timeout", ";ConnectTimeout").Trim(" ").Split(" ")

                                Dim DestinationRemoteConnString As String = "SERVER=" & GroupFIXBaseEtcTema(2).Replace(";ConnectTimeout", ";Connect Timeout") & "; DATABASE=" & GroupFIXBaseEtcTema(3) & "; UID=" & GroupFIXBaseEtcTema(4) & "; PWD=" & GroupFIXBaseEtcTema(5) & ""
                                If DestinationRemoteConnString Is Nothing Then DestinationRemoteConnString = ""
                                depKeys(depc, 1) = DestinationRemoteConnString

                                udats = udats & useralready(0) & ","
                                depc = depc + 1
                            End If
                        Next i
                    End If
                End If
            End If
        Next


        ' These two buffers are cleared once and then passed to every
        ' GetFunktionForSharedEmployees call in the loop below.
        Dim sharedEployeesFrom = New [Object](1000, 1) {}
        Dim sharedEployeesTo = New [Object](1000, 1) {}
        Array.Clear(sharedEployeesFrom, 0, sharedEployeesFrom.Length)
        Array.Clear(sharedEployeesTo, 0, sharedEployeesTo.Length)

        For zz = 1 To DataGridView1.Rows.Count - 1 Step 3
            Dim fs As Norm.ReturnStruct = DataGridView1.Rows(zz).DefaultCellStyle.Tag
            If (fs.SingleUser IsNot Nothing AndAlso (fs.SingleUser.FromDepLnogle <> "")) OrElse (fs.SingleUser IsNot Nothing AndAlso (fs.SingleUser.ToDepLnogle <> "")) Then
                ' Column Tags hold the dates, so the first and last columns give the window that
                ' is visible.
                Dim MinDatePos = CInt(DataGridView1.Columns(0).Tag)
                Dim MaxDatePos = CInt(DataGridView1.Columns(DataGridView1.Columns.Count - 1).Tag)

                If LastDate > DataGridView1.Columns(0).Tag Then
                    MinDatePos = LastDate
                End If

                ' When yesterday lies past the last column, the window shrinks to that single
                ' date.
                If MinDatePos > MaxDatePos Then
                    MaxDatePos = MinDatePos
                End If

                ' Returns a 3-D array indexed by main user, entry and field; field 0 of entry 0
                ' holds the date that is compared with the column Tags.
                Dim sharedEployeesCollection As Object(,,) = Plan_new_Oversigt_Funk.GetFunktionForSharedEmployees(depKeys, fs.SingleUser.FromDepLnogle, fs.SingleUser.ToDepLnogle, MinDatePos, MaxDatePos, sharedEployeesFrom, sharedEployeesTo, ShowCodeAndPay)

                Dim coll0 = sharedEployeesCollection.GetLength(0)
                Dim coll1 = sharedEployeesCollection.GetLength(1)
                Dim coll2 = sharedEployeesCollection.GetLength(2)


                For columnId As Integer = 0 To DataGridView1.Columns.Count - 1
                    For mainUserId As Integer = 0 To coll0 - 1
                        ' Only results whose date equals this column's Tag go into this column, so
                        ' dates with no matching column are dropped.
                        If sharedEployeesCollection(mainUserId, 0, 0) = DataGridView1.Columns(columnId).Tag Then
                            For counter As Integer = 0 To coll1 - 1
                                If sharedEployeesCollection(mainUserId, counter, 1) IsNot Nothing AndAlso sharedEployeesCollection(mainUserId, counter, 1) <> "" Then
                                    ' One entry can carry several tab-name groups joined by
                                    ' Chr(255), and each group gets its own slot.
                                    Dim tabNameGroups As String() = sharedEployeesCollection(mainUserId, counter, 1).ToString().Split(Chr(255))
                                    For groupsCounter As Integer = 0 To tabNameGroups.Length - 1
                                        Dim nextEmptyCounter As Integer = 0
                                        ' Finds the first slot in the row below whose field 0 is
                                        ' still empty, so entries from earlier groups and columns
                                        ' are kept.
                                        For slot = 0 To 20
                                            If sharedEployeesParameter(zz + 1, columnId, slot, 0) Is Nothing Then
                                                nextEmptyCounter = slot
                                                Exit For
                                            End If
                                        Next

                                        ' The target row is zz+1, the row under the employee row;
                                        ' fields 0, 2 and 3 are copied from the entry, and field 1
                                        ' gets the single group text.
                                        sharedEployeesParameter(zz + 1, columnId, nextEmptyCounter, 0) = sharedEployeesCollection(mainUserId, counter, 0)
                                        sharedEployeesParameter(zz + 1, columnId, nextEmptyCounter, 1) = tabNameGroups(groupsCounter)
                                        sharedEployeesParameter(zz + 1, columnId, nextEmptyCounter, 2) = sharedEployeesCollection(mainUserId, counter, 2)
                                        sharedEployeesParameter(zz + 1, columnId, nextEmptyCounter, 3) = sharedEployeesCollection(mainUserId, counter, 3)
                                    Next groupsCounter
                                End If
                            Next
                        End If
                    Next
                Next
            End If
        Next
    End Sub

End Class
