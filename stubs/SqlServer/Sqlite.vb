' SQL Server stand-in: the calls into Debian's libsqlite3 (the engine that stores the data).
' Mono maps the library name "sqlite3" to libsqlite3.so.0 (/etc/mono/config).
Imports System.Runtime.InteropServices

Class Sqlite
    Const SqliteLibrary As String = "sqlite3"
    <DllImport(SqliteLibrary, CharSet:=CharSet.Unicode)> Shared Function sqlite3_open16(f As String, ByRef db As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_close_v2(db As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_busy_timeout(db As IntPtr, ms As Integer) As Integer
    End Function
    <DllImport(SqliteLibrary, CharSet:=CharSet.Unicode)> Shared Function sqlite3_prepare16_v2(db As IntPtr, sql As String, n As Integer, ByRef stmt As IntPtr, ByRef tail As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_step(st As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_finalize(st As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_count(st As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_name16(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_decltype16(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_table_name16(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_origin_name16(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_type(st As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_int64(st As IntPtr, i As Integer) As Long
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_double(st As IntPtr, i As Integer) As Double
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_text16(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_bytes16(st As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_blob(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_column_bytes(st As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_parameter_count(st As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_parameter_name(st As IntPtr, i As Integer) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_int64(st As IntPtr, i As Integer, v As Long) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_double(st As IntPtr, i As Integer, v As Double) As Integer
    End Function
    <DllImport(SqliteLibrary, CharSet:=CharSet.Unicode)> Shared Function sqlite3_bind_text16(st As IntPtr, i As Integer, v As String, n As Integer, d As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_blob(st As IntPtr, i As Integer, v As Byte(), n As Integer, d As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_bind_null(st As IntPtr, i As Integer) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_changes(db As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_errmsg16(db As IntPtr) As IntPtr
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_get_autocommit(db As IntPtr) As Integer
    End Function
    <DllImport(SqliteLibrary)> Shared Function sqlite3_table_column_metadata(db As IntPtr, d As IntPtr, t As Byte(), c As Byte(), ByRef typ As IntPtr, ByRef coll As IntPtr, ByRef notNull As Integer, ByRef pk As Integer, ByRef autoInc As Integer) As Integer
    End Function

    ''' <summary>One column of a result: its name, declared type and, where it comes straight from a table, that table and column.</summary>
    Class Col
        Public Name, DeclType, Table, Origin As String
        Public IsKey, AutoInc As Boolean
    End Class

    ''' <summary>The outcome of one statement: columns and rows when it returns rows, else the changed-row count.</summary>
    Class Result
        Public Cols As New List(Of Col)
        Public Rows As New List(Of Object())
        Public Changes As Integer
    End Class

    Public Db As IntPtr
    Shared ReadOnly Transient As New IntPtr(-1)

    Sub New(file As String)
        If sqlite3_open16(file, Db) <> 0 Then Throw New SqlError(ErrText(), 4060)
        ' Lock waits give up after 10 seconds, while SQL Server by default waits on a lock without
        ' limit.
        sqlite3_busy_timeout(Db, 10000)
    End Sub

    Sub Close()
        sqlite3_close_v2(Db)
    End Sub

    Function ErrText() As String
        Return Marshal.PtrToStringUni(sqlite3_errmsg16(Db))
    End Function

    Shared Function Str(p As IntPtr) As String
        Return If(p = IntPtr.Zero, Nothing, Marshal.PtrToStringUni(p))
    End Function

    ReadOnly Property InTransaction As Boolean
        Get
            Return sqlite3_get_autocommit(Db) = 0
        End Get
    End Property

    ''' <summary>Runs one SQLite statement with the named parameters it uses (@name, as T-SQL writes them).</summary>
    Function Run(sql As String, params As Dictionary(Of String, Object)) As Result
        Dim st As IntPtr, tail As IntPtr
        Dim rc = sqlite3_prepare16_v2(Db, sql, -1, st, tail)
        ' Every prepare error other than a missing column or table is reported with number 102, so
        ' errors SQL Server would number separately all share that one number.
        If rc <> 0 Then Throw New SqlError(ErrText(), If(ErrText().Contains("no such column"), 207, If(ErrText().Contains("no such table"), 208, 102)))
        Try
            For i = 1 To sqlite3_bind_parameter_count(st)
                Dim n = Marshal.PtrToStringAnsi(sqlite3_bind_parameter_name(st, i))
                Dim v As Object = Nothing
                If n Is Nothing OrElse params Is Nothing OrElse Not params.TryGetValue(n.ToLowerInvariant(), v) Then
                    Throw New SqlError("Must declare the scalar variable """ & n & """.", 137)
                End If
                Bind(st, i, v)
            Next
            Dim res As New Result
            Dim colCount = sqlite3_column_count(st)
            For i = 0 To colCount - 1
                Dim c As New Col With {.Name = Str(sqlite3_column_name16(st, i)), .DeclType = Str(sqlite3_column_decltype16(st, i)),
                    .Table = Str(sqlite3_column_table_name16(st, i)), .Origin = Str(sqlite3_column_origin_name16(st, i))}
                If c.Table IsNot Nothing Then
                    Dim typ, coll As IntPtr, notNull, pk, autoInc As Integer
                    If sqlite3_table_column_metadata(Db, IntPtr.Zero, Utf8(c.Table), Utf8(c.Origin), typ, coll, notNull, pk, autoInc) = 0 Then
                        ' An INTEGER primary key is reported as auto-incrementing even without
                        ' AUTOINCREMENT, since SQLite fills such a column by itself when no value
                        ' is given.
                        c.IsKey = pk <> 0 : c.AutoInc = autoInc <> 0 Or (pk <> 0 AndAlso String.Equals(c.DeclType, "INTEGER", StringComparison.OrdinalIgnoreCase))
                    End If
                End If
                res.Cols.Add(c)
            Next
            Do
                rc = sqlite3_step(st)
                If rc = 101 Then Exit Do
                ' A busy or locked database maps to 1205 and every constraint failure to 2627, so
                ' NOT NULL, foreign key and check violations carry the number SQL Server keeps for
                ' duplicate keys.
                If rc <> 100 Then Throw New SqlError(ErrText(), If(rc = 5 Or rc = 6, 1205, If(rc = 19, 2627, 50000)))
                Dim row(colCount - 1) As Object
                For i = 0 To colCount - 1
                    Select Case sqlite3_column_type(st, i)
                        Case 1 : row(i) = sqlite3_column_int64(st, i)
                        Case 2 : row(i) = sqlite3_column_double(st, i)
                        Case 3 : row(i) = Marshal.PtrToStringUni(sqlite3_column_text16(st, i), sqlite3_column_bytes16(st, i) \ 2)
                        Case 4
                            Dim b(sqlite3_column_bytes(st, i) - 1) As Byte
                            If b.Length > 0 Then Marshal.Copy(sqlite3_column_blob(st, i), b, 0, b.Length)
                            row(i) = b
                        Case Else : row(i) = DBNull.Value
                    End Select
                Next
                res.Rows.Add(row)
            Loop
            res.Changes = If(colCount = 0, sqlite3_changes(Db), 0)
            Return res
        Finally
            sqlite3_finalize(st)
        End Try
    End Function

    Shared Function Utf8(s As String) As Byte()
        Return Text.Encoding.UTF8.GetBytes(s & ChrW(0))
    End Function

    ''' <summary>Binds a value as SQL Server would hand it on: numbers and bits as numbers, dates as sortable text.</summary>
    Shared Sub Bind(st As IntPtr, i As Integer, v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            sqlite3_bind_null(st, i)
        ElseIf TypeOf v Is Boolean Then
            sqlite3_bind_int64(st, i, If(CBool(v), 1, 0))
        ElseIf TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then
            sqlite3_bind_int64(st, i, CLng(v))
        ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
            ' Decimal parameters are bound as doubles, so digits beyond a Double's precision are
            ' lost, unlike SQL Server's exact decimals.
            sqlite3_bind_double(st, i, CDbl(v))
        ElseIf TypeOf v Is Date Then
            sqlite3_bind_text16(st, i, DateText(CDate(v)), -1, Transient)
        ElseIf TypeOf v Is Byte() Then
            Dim b = CType(v, Byte())
            sqlite3_bind_blob(st, i, b, b.Length, Transient)
        Else
            sqlite3_bind_text16(st, i, v.ToString(), -1, Transient)
        End If
    End Sub

    Shared Function DateText(d As Date) As String
        ' Dates are stored only to the millisecond, so finer fractions of a datetime2 parameter
        ' are dropped.
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
    End Function
End Class

''' <summary>An error the stand-in reports to the client as a SQL Server error with this number.</summary>
Class SqlError
    Inherits Exception
    Public Number As Integer
    Sub New(msg As String, num As Integer)
        MyBase.New(msg)
        Number = num
    End Sub
End Class
