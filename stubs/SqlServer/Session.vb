' SQL Server stand-in: one client connection. It reads TDS messages (pre-login, login, SQL batch,
' RPC, transaction manager, attention), runs their statements through TSql.vb on the database's
' SQLite file and answers with result sets, row counts and errors as SQL Server does.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Class Session
    ReadOnly Client As TcpClient
    Dim S As Stream
    Public Db As Sqlite
    Public LastError As String
    Dim PacketSize As Integer = 4096
    Dim FmtOnly, Browse As Boolean
    Dim RowCount As Long
    Dim TranId As Long

    Sub New(c As TcpClient)
        Client = c
    End Sub

    Sub Run()
        Try
            S = Client.GetStream()
            Do
                Dim type, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Dim w As New TdsWriter
                ' A reset here only rolls back an open transaction and clears FMTONLY and
                ' NO_BROWSETABLE; other state on the same SQLite connection is kept, unlike a SQL
                ' Server connection reset.
                If (status And &H18) <> 0 AndAlso Db IsNot Nothing Then
                    If (status And &H10) = 0 AndAlso Db.InTransaction Then Db.Run("ROLLBACK", Nothing)
                    FmtOnly = False : Browse = False
                    w.EnvChange(18, {}, {})
                End If
                Select Case type
                    Case &H12 : PreLogin(w)
                    Case &H10 : Login(msg, w)
                    Case &H1
                        Dim skip = BitConverter.ToInt32(msg, 0)
                        RunBatch(Encoding.Unicode.GetString(msg, skip, msg.Length - skip), Nothing, w, False)
                    Case &H3 : Rpc(New TdsReader(msg), w)
                    Case &HE : Transaction(New TdsReader(msg), w)
                    Case &H6 : w.Done(&HFD, &H20, 0, 0)
                End Select
                w.Send(S, 4, PacketSize)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If Db IsNot Nothing Then Db.Close()
            Client.Close()
        End Try
    End Sub

    Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        status = 0
        Do
            If Not Fill(h) Then Return Nothing
            type = h(0) : status = status Or h(1)
            Dim body((h(2) * 256 + h(3)) - 9) As Byte
            If Not Fill(body) Then Return Nothing
            ms.Write(body, 0, body.Length)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    Function Fill(b As Byte()) As Boolean
        Dim p = 0
        While p < b.Length
            Dim n = S.Read(b, p, b.Length - p)
            If n <= 0 Then Return False
            p += n
        End While
        Return True
    End Function

    Sub PreLogin(w As TdsWriter)
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS (off)
        Dim opts = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            w.B(i) : w.B(off >> 8) : w.B(off) : w.B(0) : w.B(opts(i).Length)
            off += opts(i).Length
        Next
        w.B(&HFF)
        For Each o In opts
            w.Raw(o)
        Next
    End Sub

    ''' <summary>
    ''' Only the packet size and database name are read from the login; the user name and password
    ''' are never checked, so any login naming an openable database succeeds, unlike in SQL Server.
    ''' </summary>
    Sub Login(m As Byte(), w As TdsWriter)
        Dim size = BitConverter.ToInt32(m, 8)
        Dim ib = BitConverter.ToUInt16(m, 68), cch = BitConverter.ToUInt16(m, 70)
        Dim dbName = Encoding.Unicode.GetString(m, ib, cch * 2)
        Try
            Db = OpenDb(dbName)
        Catch ex As Exception
            w.Error(4060, "Cannot open database """ & dbName & """ requested by the login. " & ex.Message, 14)
            w.Done(&HFD, 2, 0, 0)
            Return
        End Try
        w.EnvChange(1, Encoding.Unicode.GetBytes(dbName), {}, True)
        w.EnvChange(7, ColType.Collation, {})
        If size >= 512 AndAlso size <= 32767 Then PacketSize = size
        w.EnvChange(4, Encoding.Unicode.GetBytes(PacketSize.ToString()), Encoding.Unicode.GetBytes("4096"), True)
        Dim ack As New TdsWriter
        ack.B(1) : ack.Raw({&H74, 0, 0, 4}) : ack.BVarChar("Microsoft SQL Server") : ack.Raw({15, 0, 7, &HD0})
        w.Token(&HAD, ack)
        w.Done(&HFD, 0, 0, 0)
        Db.Run("CREATE TEMP VIEW IF NOT EXISTS sysobjects AS SELECT name COLLATE NOCASE AS name, name AS id, 'U' AS xtype FROM sqlite_master WHERE type = 'table'", Nothing)
        Db.Run("CREATE TEMP VIEW IF NOT EXISTS sys_columns AS SELECT m.name COLLATE NOCASE AS object_id, p.name COLLATE NOCASE AS name FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'", Nothing)
        Db.Run("CREATE TEMP VIEW IF NOT EXISTS information_schema_tables AS SELECT 'dbo' AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table'", Nothing)
        Db.Run("CREATE TEMP VIEW IF NOT EXISTS information_schema_columns AS SELECT 'dbo' AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.type AS DATA_TYPE FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'", Nothing)
    End Sub

    ''' <summary>An RPC request: sp_executesql with its typed parameters (the only procedure the client calls).</summary>
    Sub Rpc(r As TdsReader, w As TdsWriter)
        r.P = r.I32()
        Dim n = r.U16(), name As String
        ' A procedure given by an ID other than 10 is named "?" and so rejected with error 2812,
        ' where SQL Server runs its other numbered system procedures.
        If n = &HFFFF Then name = If(r.U16() = 10, "sp_executesql", "?") Else name = r.Chars(n)
        r.U16()
        Dim values As New List(Of Object), params As New Dictionary(Of String, Object)
        Try
            While Not r.AtEnd AndAlso r.D(r.P) < &H80
                Dim pn = r.Chars(r.B())
                ' The parameter status byte is skipped, so output parameters are never sent back
                ' as SQL Server would send them.
                r.B()
                Dim v = ColType.ReadParam(r)
                values.Add(v)
                If pn <> "" Then params(pn.ToLowerInvariant()) = v
            End While
        Catch ex As SqlError
            w.Error(ex.Number, ex.Message, 16) : w.Done(&HFE, 2, 0, 0)
            Return
        End Try
        If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) AndAlso values.Count > 0 Then
            RunBatch(CStr(values(0)), params, w, True)
        ElseIf name.Equals("sp_reset_connection", StringComparison.OrdinalIgnoreCase) Then
            w.Done(&HFE, 0, 0, 0)
        Else
            w.Error(2812, "Could not find stored procedure '" & name & "'.", 16) : w.Done(&HFE, 2, 0, 0)
        End If
    End Sub

    ''' <summary>Transaction manager request: begin, commit or roll back, answered with the transaction descriptor.</summary>
    Sub Transaction(r As TdsReader, w As TdsWriter)
        r.P = r.I32()
        Dim req = r.U16()
        Dim desc = BitConverter.GetBytes(TranId)
        Select Case req
            Case 5
                Db.Run("BEGIN", Nothing)
                TranId += 1 : desc = BitConverter.GetBytes(TranId)
                w.EnvChange(8, desc, {})
            Case 7, 8
                If Db.InTransaction Then Db.Run(If(req = 7, "COMMIT", "ROLLBACK"), Nothing)
                w.EnvChange(If(req = 7, 9, 10), {}, desc)
        End Select
        w.Done(&HFD, 0, 0, 0)
    End Sub

    ''' <summary>Runs a batch (or an sp_executesql statement) and writes its results; False after an error.</summary>
    Public Function RunBatch(sql As String, params As Dictionary(Of String, Object), w As TdsWriter, inProc As Boolean) As Boolean
        Dim startedTran = Db.InTransaction, fmt = FmtOnly, brw = Browse
        Try
            Exec(TSql.Parse(sql), params, w, inProc)
            If inProc Then w.B(&H79) : w.I32(0)
            w.Done(If(inProc, &HFE, &HFD), 0, 0, 0)
            Return True
        Catch ex As Exception
            Dim num = If(TypeOf ex Is SqlError, CType(ex, SqlError).Number, 50000)
            If Not startedTran AndAlso Db.InTransaction Then Db.Run("ROLLBACK", Nothing)
            LastError = ex.Message
            w.Error(num, ex.Message, 16)
            w.Done(If(inProc, &HFE, &HFD), 2, 0, 0)
            Return False
        Finally
            ' SET options made inside sp_executesql end with it, as in SQL Server.
            If inProc Then FmtOnly = fmt : Browse = brw
        End Try
    End Function

    Sub Exec(stmts As List(Of Stmt), params As Dictionary(Of String, Object), w As TdsWriter, inProc As Boolean)
        For Each st In stmts
            Select Case st.Kind
                Case "BLOCK" : Exec(st.Body, params, w, inProc)
                Case "IF"
                    Dim cond = "SELECT CASE WHEN " & TSql.Translate(st.Toks, RowCount)(0) & " THEN 1 ELSE 0 END"
                    If CLng(Db.Run(cond, params).Rows(0)(0)) = 1 Then
                        Exec(st.Body, params, w, inProc)
                    ElseIf st.ElseBody IsNot Nothing Then
                        Exec(st.ElseBody, params, w, inProc)
                    End If
                Case Else : Simple(st.Toks, params, w, inProc)
            End Select
        Next
    End Sub

    Sub Simple(toks As List(Of String), params As Dictionary(Of String, Object), w As TdsWriter, inProc As Boolean)
        Dim k = TSql.Upper(toks(0))
        ' Only FMTONLY and NO_BROWSETABLE take effect; every other SET, NOCOUNT included, is
        ' accepted and ignored, so row counts are still sent after SET NOCOUNT ON.
        If k = "SET" Then
            Dim opt = TSql.Upper(toks(1)), onOff = TSql.Upper(toks(toks.Count - 1)) = "ON"
            If opt = "FMTONLY" Then FmtOnly = onOff
            If opt = "NO_BROWSETABLE" Then Browse = onOff
            Return
        End If
        ' PRINT sends nothing here, unlike SQL Server, which returns the printed text to the
        ' client as an informational message.
        If k = "DECLARE" OrElse k = "PRINT" Then Return
        Dim curCmd = If(k = "INSERT", &HC3, If(k = "DELETE", &HC4, If(k = "UPDATE", &HC5, If(k = "SELECT", &HC1, 0))))
        If FmtOnly AndAlso k <> "SELECT" Then Return
        For Each q In TSql.Translate(toks, RowCount)
            Dim res = Db.Run(q, params)
            If res.Cols.Count > 0 Then
                WriteResult(res, w)
                RowCount = If(FmtOnly, 0, res.Rows.Count)
            ElseIf curCmd <> 0 Then
                RowCount = res.Changes
            End If
            If curCmd <> 0 OrElse res.Cols.Count > 0 Then w.Done(If(inProc, &HFF, &HFD), &H11, curCmd, RowCount)
        Next
    End Sub

    ''' <summary>COLMETADATA, in browse mode TABNAME and COLINFO (base tables and key columns), then the rows.</summary>
    Sub WriteResult(res As Sqlite.Result, w As TdsWriter)
        Dim types As New List(Of ColType)
        w.B(&H81) : w.U16(res.Cols.Count)
        For i = 0 To res.Cols.Count - 1
            Dim c = res.Cols(i)
            Dim t = ColType.ForColumn(c.DeclType, res.Rows, i)
            types.Add(t)
            w.I32(0)
            w.U16(1 Or If(c.Table IsNot Nothing, 8, 0) Or If(c.AutoInc, &H10, 0))   ' always nullable: the client reads a not-null INTN as fixed-length
            t.WriteInfo(w)
            w.BVarChar(c.Name)
        Next
        If Browse Then
            Dim tables = res.Cols.Where(Function(c) c.Table IsNot Nothing).Select(Function(c) c.Table).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
            Dim tabName As New TdsWriter, colInfo As New TdsWriter
            For Each t In tables
                tabName.B(1) : tabName.UsVarChar(t)
            Next
            For i = 0 To res.Cols.Count - 1
                Dim c = res.Cols(i)
                Dim diff = c.Table IsNot Nothing AndAlso c.Origin <> c.Name
                colInfo.B(i + 1) : colInfo.B(If(c.Table Is Nothing, 0, tables.FindIndex(Function(x) x.Equals(c.Table, StringComparison.OrdinalIgnoreCase)) + 1))
                colInfo.B(If(c.Table Is Nothing, 4, 0) Or If(c.IsKey, 8, 0) Or If(diff, &H20, 0))
                If diff Then colInfo.BVarChar(c.Origin)
            Next
            w.Token(&HA4, tabName) : w.Token(&HA5, colInfo)
        End If
        If FmtOnly Then Return
        For Each row In res.Rows
            w.B(&HD1)
            For i = 0 To row.Length - 1
                types(i).WriteValue(w, row(i))
            Next
        Next
    End Sub
End Class
