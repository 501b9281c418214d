' SQL Server stand-in for NorneTix: a small TDS 7.4 server on 127.0.0.1 (port 14330, or --port N)
' that System.Data.SqlClient talks to as it would to Microsoft SQL Server. It answers pre-login
' (no encryption), login, SQL batches, RPC calls of sp_executesql and transaction requests, and
' hands every statement, translated from T-SQL (TSql.vb), to a SQLite database file, one per
' database name (--data DIR). A new database is created from 003_NORNETIX/src/Database/schema.sql.
'   mono SqlServer.exe [--port N] [--data DIR] [--schema FILE]
'   mono SqlServer.exe --load FILE [--database NAME]     runs a T-SQL file into a database and ends
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module TdsServer
    Public DataDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "NorneTixSqlServer")
    Public SchemaFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "schema.sql")
    ReadOnly CreateLock As New Object

    Function Main(args As String()) As Integer
        Dim port = 14330, load As String = Nothing, dbName = "NorneTix"
        For i = 0 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--data" : DataDir = args(i + 1)
                Case "--schema" : SchemaFile = args(i + 1)
                Case "--load" : load = args(i + 1)
                Case "--database" : dbName = args(i + 1)
            End Select
        Next
        If load IsNot Nothing Then
            Dim s As New Session(Nothing) With {.Db = OpenDb(dbName)}
            Dim ok = s.RunBatch(File.ReadAllText(load), Nothing, New TdsWriter, False)
            If Not ok Then Console.Error.WriteLine(s.LastError)
            s.Db.Close()
            Return If(ok, 0, 1)
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & port & ", data in " & DataDir)
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True ' a packet's header and body are written apart: no wait for the client's delayed ACK between them
            Dim t As New Thread(AddressOf New Session(client).Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ''' <summary>Opens the SQLite file of a database name, creating it from the schema file the first time.</summary>
    Function OpenDb(name As String) As Sqlite
        If name = "" Then name = "master"
        Directory.CreateDirectory(DataDir)
        Dim f = Path.Combine(DataDir, String.Join("_", name.Split(Path.GetInvalidFileNameChars())) & ".db")
        SyncLock CreateLock
            Dim isNew = Not File.Exists(f)
            Dim db As New Sqlite(f)
            If isNew Then
                db.Run("PRAGMA journal_mode=WAL", Nothing)
                Dim s As New Session(Nothing) With {.Db = db}
                If Not s.RunBatch(File.ReadAllText(SchemaFile), Nothing, New TdsWriter, False) Then
                    db.Close() : File.Delete(f)
                    Throw New SqlError("Cannot create database " & name & ": " & s.LastError, 1802)
                End If
            End If
            Return db
        End SyncLock
    End Function
End Module

''' <summary>Builds TDS tokens in memory and sends them as packets of the negotiated size.</summary>
Class TdsWriter
    Public Buf As New MemoryStream
    Sub B(v As Integer)
        Buf.WriteByte(CByte(v And &HFF))
    End Sub
    Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Sub I32(v As Integer)
        Buf.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Sub I64(v As Long)
        Buf.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub
    Sub Raw(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Sub BVarChar(s As String)
        B(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub UsVarChar(s As String)
        U16(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>A token with a two-byte length in front of its body.</summary>
    Sub Token(tok As Integer, body As TdsWriter)
        B(tok) : U16(CInt(body.Buf.Length)) : Raw(body.Buf.ToArray())
    End Sub
    Sub Done(tok As Integer, status As Integer, curCmd As Integer, count As Long)
        B(tok) : U16(status) : U16(curCmd) : I64(count)
    End Sub
    Sub EnvChange(type As Integer, newV As Byte(), oldV As Byte(), Optional chars As Boolean = False)
        Dim e As New TdsWriter, d = If(chars, 2, 1)
        e.B(type) : e.B(newV.Length \ d) : e.Raw(newV) : e.B(oldV.Length \ d) : e.Raw(oldV)
        Token(&HE3, e)
    End Sub
    Sub [Error](num As Integer, msg As String, cls As Integer)
        Dim e As New TdsWriter
        e.I32(num) : e.B(1) : e.B(cls) : e.UsVarChar(msg) : e.BVarChar("NORNETIX-SQL") : e.BVarChar("") : e.I32(1)
        Token(&HAA, e)
    End Sub
    Sub Send(s As Stream, type As Integer, packetSize As Integer)
        Dim data = Buf.ToArray(), pos = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim h As Byte() = {CByte(type), CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, CByte(id And &HFF), 0}
            s.Write(h, 0, 8) : s.Write(data, pos, n)
            pos += n : id += 1
        Loop Until pos >= data.Length
        s.Flush()
        Buf.SetLength(0)
    End Sub
End Class

''' <summary>Reads the fields of a client message in order.</summary>
Class TdsReader
    Public D As Byte(), P As Integer
    Sub New(d As Byte())
        Me.D = d
    End Sub
    Function B() As Integer
        P += 1 : Return D(P - 1)
    End Function
    Function U16() As Integer
        P += 2 : Return D(P - 2) Or (CInt(D(P - 1)) << 8)
    End Function
    Function I32() As Integer
        P += 4 : Return BitConverter.ToInt32(D, P - 4)
    End Function
    Function I64() As Long
        P += 8 : Return BitConverter.ToInt64(D, P - 8)
    End Function
    Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(D, P, r, 0, n) : P += n
        Return r
    End Function
    Function Chars(n As Integer) As String
        P += n * 2 : Return Encoding.Unicode.GetString(D, P - n * 2, n * 2)
    End Function
    ReadOnly Property AtEnd As Boolean
        Get
            Return P >= D.Length
        End Get
    End Property
End Class
