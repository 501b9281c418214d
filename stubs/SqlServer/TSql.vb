' SQL Server stand-in: splits a T-SQL batch into statements (IF / ELSE, BEGIN ... END blocks) and
' translates each statement into SQLite's dialect, by the patterns the NorneTix programs send:
' TOP n, dbo. names, N'..', + beside a string or ISNULL(x, '..'), ISNULL, GETDATE(), SCOPE_IDENTITY() / @@IDENTITY,
' col_length / OBJECT_ID / sysobjects / sys.columns / INFORMATION_SCHEMA look-ups, DELETE TOP (n),
' DELETE without FROM (or DELETE T FROM T), UPDATE .. FROM the same table, T.col items of a SELECT list named col,
' and CREATE / ALTER TABLE with SQL Server types.
Imports System.Text.RegularExpressions

Class Stmt
    Public Kind As String   ' SQL, IF or BLOCK
    Public Toks As List(Of String)
    Public Body, ElseBody As List(Of Stmt)
End Class

Module TSql
    ReadOnly TokenRx As New Regex("\s+|--[^\n]*|/\*.*?\*/|[Nn]?'(?:[^']|'')*'|\[(?:[^\]]|\]\])*\]|""[^""]*""|@@?\w+|[A-Za-z_#][\w#$]*|\d+(?:\.\d+)?(?:[eE][-+]?\d+)?|<>|!=|<=|>=|\|\||.", RegexOptions.Singleline)
    ReadOnly StartWords As New HashSet(Of String)({"SELECT", "INSERT", "UPDATE", "DELETE", "IF", "ELSE", "BEGIN", "END", "SET", "DECLARE", "CREATE", "ALTER", "DROP", "TRUNCATE", "COMMIT", "ROLLBACK", "PRINT", "EXEC", "EXECUTE", "RETURN", "MERGE"}, StringComparer.OrdinalIgnoreCase)
    ReadOnly TypeWords As New HashSet(Of String)({"int", "bigint", "smallint", "tinyint", "bit", "float", "real", "decimal", "numeric", "money", "datetime", "smalldatetime", "date", "datetime2", "nvarchar", "varchar", "nchar", "char", "ntext", "text", "varbinary", "binary", "image", "uniqueidentifier"}, StringComparer.OrdinalIgnoreCase)
    ReadOnly TextTypes As New HashSet(Of String)({"nvarchar", "varchar", "nchar", "char", "ntext", "text", "uniqueidentifier"}, StringComparer.OrdinalIgnoreCase)

    Function Tokenize(sql As String) As List(Of String)
        Dim r As New List(Of String)
        For Each m As Match In TokenRx.Matches(sql)
            Dim t = m.Value
            If Char.IsWhiteSpace(t(0)) OrElse t.StartsWith("--") OrElse t.StartsWith("/*") Then Continue For
            If (t(0) = "N"c OrElse t(0) = "n"c) AndAlso t.Length > 1 AndAlso t(1) = "'"c Then t = t.Substring(1)
            r.Add(t)
        Next
        Return r
    End Function

    Function Upper(t As String) As String
        Return t.ToUpperInvariant()
    End Function

    ''' <summary>Splits a batch into statements, with IF / ELSE and BEGIN ... END as nodes.</summary>
    Function Parse(sql As String) As List(Of Stmt)
        Dim pos = 0
        Return ParseList(Tokenize(sql), pos, False)
    End Function

    Function ParseList(t As List(Of String), ByRef pos As Integer, block As Boolean) As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While pos < t.Count
            If t(pos) = ";" Then pos += 1 : Continue While
            If block AndAlso Upper(t(pos)) = "END" Then pos += 1 : Exit While
            r.Add(ParseOne(t, pos))
        End While
        Return r
    End Function

    Function ParseOne(t As List(Of String), ByRef pos As Integer) As Stmt
        Dim k = Upper(t(pos))
        If k = "IF" Then
            pos += 1
            Dim cond As New List(Of String), depth = 0
            While pos < t.Count AndAlso Not (depth = 0 AndAlso cond.Count > 0 AndAlso StartWords.Contains(t(pos)))
                If t(pos) = "(" Then depth += 1
                If t(pos) = ")" Then depth -= 1
                cond.Add(t(pos)) : pos += 1
            End While
            Dim s As New Stmt With {.Kind = "IF", .Toks = cond, .Body = New List(Of Stmt) From {ParseOne(t, pos)}}
            While pos < t.Count AndAlso t(pos) = ";"
                pos += 1
            End While
            If pos < t.Count AndAlso Upper(t(pos)) = "ELSE" Then
                pos += 1
                s.ElseBody = New List(Of Stmt) From {ParseOne(t, pos)}
            End If
            Return s
        End If
        If k = "BEGIN" AndAlso Not (pos + 1 < t.Count AndAlso Upper(t(pos + 1)).StartsWith("TRAN")) Then
            pos += 1
            Return New Stmt With {.Kind = "BLOCK", .Body = ParseList(t, pos, True)}
        End If
        Dim toks As New List(Of String) From {t(pos)}
        Dim d = 0, cases = 0, seenSet = False, seenValues = False
        pos += 1
        While pos < t.Count
            Dim u = Upper(t(pos))
            If d = 0 AndAlso cases = 0 Then
                If u = ";" OrElse u = "END" OrElse u = "ELSE" Then Exit While
                If StartWords.Contains(u) Then
                    Dim prev = Upper(toks(toks.Count - 1))
                    Dim goesOn = (u = "SELECT" AndAlso (prev = "UNION" OrElse prev = "ALL" OrElse prev = "EXCEPT" OrElse prev = "INTERSECT" OrElse (k = "INSERT" AndAlso Not seenValues))) _
                        OrElse (u = "SET" AndAlso k = "UPDATE" AndAlso Not seenSet) OrElse (u = "BEGIN" AndAlso k = "COMMIT")
                    If Not goesOn Then Exit While
                End If
                If u = "SET" Then seenSet = True
                If u = "VALUES" Then seenValues = True
            End If
            If u = "(" Then d += 1
            If u = ")" Then d -= 1
            If u = "CASE" Then cases += 1
            If u = "END" AndAlso cases > 0 Then cases -= 1
            toks.Add(t(pos)) : pos += 1
        End While
        Return New Stmt With {.Kind = "SQL", .Toks = toks}
    End Function

    Function Join(t As IEnumerable(Of String)) As String
        Return String.Join(" ", t)
    End Function

    Function Unbracket(s As String) As String
        Return If(s.StartsWith("[") OrElse s.StartsWith(""""), s.Substring(1, s.Length - 2).Replace("]]", "]"), s)
    End Function

    ''' <summary>Translates one statement (or an IF condition, given as an expression) into SQLite statements.</summary>
    Function Translate(src As List(Of String), rowCount As Long) As List(Of String)
        Dim t As New List(Of String)
        ' A + beside ISNULL(x, '...') joins strings, as one beside a string literal does.
        Dim joins As New HashSet(Of Integer)
        For k = 0 To src.Count - 2
            If Upper(src(k)) <> "ISNULL" OrElse src(k + 1) <> "(" Then Continue For
            Dim e = 0, d = 0
            For e = k + 1 To src.Count - 1
                If src(e) = "(" Then d += 1
                If src(e) = ")" Then d -= 1
                If d = 0 Then Exit For
            Next
            If e >= src.Count OrElse Not src(e - 1).StartsWith("'") Then Continue For
            If e + 1 < src.Count AndAlso src(e + 1) = "+" Then joins.Add(e + 1)
            If k > 0 AndAlso src(k - 1) = "+" Then joins.Add(k - 1)
        Next
        Dim i = 0
        While i < src.Count
            Dim u = Upper(src(i))
            Dim nxt = If(i + 1 < src.Count, src(i + 1), "")
            If (u = "DBO" OrElse u = "[DBO]") AndAlso nxt = "." Then
                i += 2 : Continue While
            ElseIf u = "@@ROWCOUNT" Then
                ' @@ROWCOUNT becomes the rowCount passed in, fixed when the statement is
                ' translated rather than read from the engine when it runs.
                t.Add(rowCount.ToString())
            ElseIf u = "@@IDENTITY" Then
                t.Add("last_insert_rowid()")
            ElseIf (u = "SCOPE_IDENTITY" OrElse u = "GETDATE" OrElse u = "NEWID") AndAlso nxt = "(" Then
                ' GETDATE gives local time as text whose milliseconds are always .000, and NEWID
                ' gives 32 lowercase hex digits without hyphens, unlike SQL Server's datetime and
                ' hyphenated uniqueidentifier.
                t.Add(If(u = "GETDATE", "(strftime('%Y-%m-%d %H:%M:%S','now','localtime') || '.000')", If(u = "NEWID", "lower(hex(randomblob(16)))", "last_insert_rowid()")))
                i += 3 : Continue While
            ElseIf u = "ISNULL" AndAlso nxt = "(" Then
                t.Add("ifnull")
            ElseIf u = "LEN" AndAlso nxt = "(" Then
                ' SQLite's length counts trailing spaces, which SQL Server's LEN leaves out.
                t.Add("length")
            ElseIf u = "OBJECT_ID" AndAlso nxt = "(" Then
                ' OBJECT_ID becomes its argument token itself, so a quoted name is a non-null
                ' string whether or not the object exists, while SQL Server gives NULL for a
                ' missing object.
                t.Add(src(i + 2)) : i += 4 : Continue While
            ElseIf u = "COL_LENGTH" AndAlso nxt = "(" Then
                ' COL_LENGTH becomes 1 for a column of that name (case-blind) and NULL otherwise,
                ' not the byte length SQL Server returns.
                t.Add("(SELECT 1 FROM pragma_table_info(" & src(i + 2) & ") WHERE name = " & src(i + 4) & " COLLATE NOCASE)")
                i += 6 : Continue While
            ElseIf (u = "SYS" OrElse u = "INFORMATION_SCHEMA") AndAlso nxt = "." Then
                t.Add(u.ToLowerInvariant() & "_" & src(i + 2).ToLowerInvariant()) : i += 3 : Continue While
            ElseIf u = "+" AndAlso (joins.Contains(i) OrElse (i > 0 AndAlso src(i - 1).StartsWith("'")) OrElse nxt.StartsWith("'")) Then
                t.Add("||")
            Else
                t.Add(src(i))
            End If
            i += 1
        End While
        If t.Count = 0 Then Return New List(Of String)
        Select Case Upper(t(0))
            Case "CREATE" : If t.Count > 1 AndAlso Upper(t(1)) = "TABLE" Then Return New List(Of String) From {CreateTable(t)}
            Case "ALTER" : Return AlterTable(t)
            ' Unlike SQL Server's TRUNCATE, this DELETE keeps the AUTOINCREMENT counter, so
            ' identities do not restart at the seed.
            Case "TRUNCATE" : Return New List(Of String) From {"DELETE FROM " & t(2)}
            Case "BEGIN" : Return New List(Of String) From {"BEGIN"}
            Case "COMMIT", "ROLLBACK" : Return New List(Of String) From {Upper(t(0))}
            Case "DELETE"
                If t.Count > 1 AndAlso Upper(t(1)) = "TOP" Then
                    ' DELETE TOP (n) FROM T WHERE c  ->  DELETE FROM T WHERE rowid IN (SELECT rowid FROM T WHERE c LIMIT n)
                    Dim n = t(3), rest = t.Skip(5).ToList()
                    If Upper(rest(0)) = "FROM" Then rest.RemoveAt(0)
                    Return New List(Of String) From {"DELETE FROM " & rest(0) & " WHERE rowid IN (SELECT rowid FROM " & Join(Top(rest)) & " LIMIT " & n & ")"}
                End If
                If t.Count > 2 AndAlso Upper(t(2)) = "FROM" Then t.RemoveAt(1)
                If t.Count > 1 AndAlso Upper(t(1)) <> "FROM" Then t.Insert(1, "FROM")
            Case "UPDATE"
                Dim f = t.FindIndex(Function(x) Upper(x) = "FROM")
                If f > 0 AndAlso f + 1 < t.Count AndAlso Unbracket(t(f + 1)).Equals(Unbracket(t(1)), StringComparison.OrdinalIgnoreCase) AndAlso (f + 2 = t.Count OrElse Upper(t(f + 2)) = "WHERE") Then t.RemoveRange(f, 2)
        End Select
        Return New List(Of String) From {Join(Top(Named(t)))}
    End Function

    ''' <summary>Names each T.col item of a SELECT list col, so that ORDER BY col finds the output column as in SQL Server.</summary>
    Function Named(t As List(Of String)) As List(Of String)
        If Upper(t(0)) <> "SELECT" Then Return t
        Dim r As New List(Of String), d = 0, item = 1, i = 0
        If item < t.Count AndAlso Upper(t(item)) = "DISTINCT" Then item += 1
        If item + 1 < t.Count AndAlso Upper(t(item)) = "TOP" Then item += If(t(item + 1) = "(", 4, 2)
        While i < t.Count
            Dim u = Upper(t(i))
            If u = "(" Then d += 1
            If u = ")" Then d -= 1
            If d = 0 AndAlso (u = "," OrElse u = "FROM") Then
                If i - item = 3 AndAlso t(item + 1) = "." AndAlso t(item + 2) <> "*" Then r.AddRange({"AS", t(item + 2)})
                If u = "FROM" Then r.AddRange(t.Skip(i)) : Return r
                item = i + 1
            End If
            r.Add(t(i)) : i += 1
        End While
        Return r
    End Function

    ''' <summary>Moves each SELECT TOP n / TOP (n) to a LIMIT n at the end of its own query.</summary>
    Function Top(t As List(Of String)) As List(Of String)
        Dim r As New List(Of String)(t)
        For i = 0 To r.Count - 2
            If i + 1 >= r.Count OrElse Upper(r(i)) <> "SELECT" Then Continue For
            Dim j = i + 1
            If Upper(r(j)) = "DISTINCT" Then j += 1
            If j + 1 >= r.Count OrElse Upper(r(j)) <> "TOP" Then Continue For
            Dim n As String, len As Integer
            If r(j + 1) = "(" Then n = r(j + 2) : len = 4 Else n = r(j + 1) : len = 2
            r.RemoveRange(j, len)
            Dim d = 0, k = j
            While k < r.Count
                If r(k) = "(" Then d += 1
                If r(k) = ")" Then d -= 1
                If d < 0 OrElse (d = 0 AndAlso (r(k) = ";" OrElse Upper(r(k)) = "UNION")) Then Exit While
                k += 1
            End While
            r.InsertRange(k, {"LIMIT", n})
        Next
        Return r
    End Function

    ''' <summary>Splits the items of a parenthesised list at its top-level commas.</summary>
    Function Items(t As List(Of String), start As Integer, ByRef [end] As Integer) As List(Of List(Of String))
        Dim r As New List(Of List(Of String)) From {New List(Of String)}
        Dim d = 0, k = start + 1
        While k < t.Count
            If t(k) = "(" Then d += 1
            If t(k) = ")" Then
                If d = 0 Then Exit While
                d -= 1
            End If
            If t(k) = "," AndAlso d = 0 Then r.Add(New List(Of String)) Else r(r.Count - 1).Add(t(k))
            k += 1
        End While
        [end] = k
        Return r
    End Function

    ''' <summary>A column definition with SQL Server types made SQLite's: [int] as int, (max) as (-1), text case-blind, IDENTITY as the row id.</summary>
    Function ColumnDef(c As List(Of String), ByRef identity As Boolean) As String
        Dim r As New List(Of String) From {c(0)}
        Dim k = 1, isText = False
        If k < c.Count AndAlso TypeWords.Contains(Unbracket(c(k))) Then
            Dim ty = Unbracket(c(k))
            isText = TextTypes.Contains(ty)
            k += 1
            If k < c.Count AndAlso c(k) = "(" Then
                Dim e = c.IndexOf(")", k)
                ' SQLite does not enforce these lengths, so an over-long string is stored whole
                ' instead of being rejected as in SQL Server.
                ty &= "(" & String.Join(",", c.Skip(k + 1).Take(e - k - 1).Select(Function(x) If(Upper(x) = "MAX", "-1", x)).Where(Function(x) x <> ",")) & ")"
                k = e + 1
            End If
            r.Add(ty)
        End If
        identity = False
        While k < c.Count
            Dim u = Upper(c(k))
            If u = "IDENTITY" Then
                identity = True
                ' IDENTITY's seed and increment are skipped, so ids come from SQLite's
                ' AUTOINCREMENT whatever was declared.
                If k + 1 < c.Count AndAlso c(k + 1) = "(" Then k = c.IndexOf(")", k)
            ElseIf u = "COLLATE" Then
                k += 1
            ElseIf u = "PRIMARY" OrElse u = "KEY" OrElse u = "CLUSTERED" OrElse u = "NONCLUSTERED" OrElse u = "ROWGUIDCOL" Then
                If u = "PRIMARY" Then r.Add("PRIMARY KEY")
            Else
                r.Add(c(k))
            End If
            k += 1
        End While
        If identity Then
            r = r.Where(Function(x) x <> "PRIMARY KEY").ToList()
            r(1) = "INTEGER PRIMARY KEY AUTOINCREMENT"
        ElseIf isText Then
            ' NOCASE folds only ASCII letters, unlike SQL Server's case-insensitive collations,
            ' and any COLLATE written on the column was dropped above.
            r.Insert(2, "COLLATE NOCASE")
        End If
        Return Join(r)
    End Function

    Function CreateTable(t As List(Of String)) As String
        Dim open = t.IndexOf("("), [end] = 0
        Dim defs As New List(Of String), pk As List(Of String) = Nothing, idCol As String = Nothing
        For Each it In Items(t, open, [end])
            If it.Count = 0 Then Continue For
            Dim u = Upper(it(0))
            If u = "CONSTRAINT" Then it.RemoveRange(0, 2) : u = Upper(it(0))
            If u = "PRIMARY" OrElse u = "UNIQUE" Then
                Dim cols = it.Skip(it.IndexOf("(") + 1).TakeWhile(Function(x) x <> ")").Where(Function(x) x <> "," AndAlso Upper(x) <> "ASC" AndAlso Upper(x) <> "DESC").ToList()
                If u = "PRIMARY" Then pk = cols Else defs.Add("UNIQUE (" & String.Join(", ", cols) & ")")
            ElseIf u <> "FOREIGN" AndAlso u <> "INDEX" AndAlso u <> "CHECK" Then
                Dim isId As Boolean
                defs.Add(ColumnDef(it, isId))
                If isId Then idCol = it(0)
            End If
        Next
        If pk IsNot Nothing AndAlso Not (pk.Count = 1 AndAlso idCol IsNot Nothing AndAlso Unbracket(pk(0)).Equals(Unbracket(idCol), StringComparison.OrdinalIgnoreCase)) Then
            defs.Add(If(idCol Is Nothing, "PRIMARY KEY (", "UNIQUE (") & String.Join(", ", pk) & ")")
        End If
        Return Join(t.Take(open)) & " (" & String.Join(", ", defs) & ")"
    End Function

    ''' <summary>ALTER TABLE T ADD a type, b type: one SQLite ALTER per column; other changes are left to SQLite's loose typing.</summary>
    Function AlterTable(t As List(Of String)) As List(Of String)
        Dim r As New List(Of String)
        ' Any ALTER other than ADD gives no statements, so it changes nothing and raises no error.
        If t.Count < 4 OrElse Upper(t(3)) <> "ADD" Then Return r
        Dim cur As New List(Of String), d = 0
        For Each x In t.Skip(4).Concat({","})
            If x = "(" Then d += 1
            If x = ")" Then d -= 1
            If x = "," AndAlso d = 0 Then
                If Upper(cur(0)) = "COLUMN" Then cur.RemoveAt(0)
                Dim isId As Boolean
                r.Add("ALTER TABLE " & t(2) & " ADD COLUMN " & ColumnDef(cur, isId))
                cur = New List(Of String)
            Else
                cur.Add(x)
            End If
        Next
        Return r
    End Function
End Module
