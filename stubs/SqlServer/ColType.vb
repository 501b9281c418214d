' SQL Server stand-in: the SQL Server types of result columns and parameters, read and written
' in their TDS form. A column is sent as the type its table declares; where a stored value does
' not fit that type (SQLite keeps what it is given), the column goes as nvarchar instead.
Imports System.Globalization
Imports System.Text

Class ColType
    Public Tds, Size, Prec, Scale As Integer
    Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Friend Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}
    Shared ReadOnly Day0 As New Date(1900, 1, 1)
    Const IntN = &H26, BitN = &H68, FltN = &H6D, DecN = &H6A, DateN = &H6F, NVar = &HE7, VarBin = &HA5

    Sub New(tds As Integer, size As Integer, Optional prec As Integer = 0, Optional scale As Integer = 0)
        Me.Tds = tds : Me.Size = size : Me.Prec = prec : Me.Scale = scale
    End Sub

    ReadOnly Property IsMax As Boolean
        Get
            Return (Tds = NVar OrElse Tds = VarBin) AndAlso Size = -1
        End Get
    End Property

    ''' <summary>The type of a declared column type such as "int", "nvarchar(50)" or "nvarchar(-1)" (max); Nothing when none is declared.</summary>
    Shared Function FromDecl(decl As String) As ColType
        If String.IsNullOrEmpty(decl) Then Return Nothing
        Dim d = decl.ToLowerInvariant().Replace("[", "").Replace("]", "")
        Dim args = If(d.Contains("("), d.Substring(d.IndexOf("("c) + 1).TrimEnd(")"c).Split(","c), New String() {})
        Dim n = If(args.Length > 0, Val(args(0)), 0)
        Select Case d.Split("("c)(0).Trim()
            Case "int", "integer" : Return New ColType(IntN, 4)
            Case "bigint" : Return New ColType(IntN, 8)
            Case "smallint" : Return New ColType(IntN, 2)
            Case "tinyint" : Return New ColType(IntN, 1)
            Case "bit" : Return New ColType(BitN, 1)
            ' real is sent as an 8-byte float here, while SQL Server sends real columns as 4-byte
            ' floats.
            Case "float", "real", "double" : Return New ColType(FltN, 8)
            Case "decimal", "numeric" : Return New ColType(DecN, 17, If(n > 0, CInt(n), 18), If(args.Length > 1, CInt(Val(args(1))), 0))
            ' money and smallmoney go out as decimal(19,4) rather than as SQL Server's own money
            ' types, so clients see a decimal column.
            Case "money", "smallmoney" : Return New ColType(DecN, 17, 19, 4)
            ' All four date types are sent as 8-byte datetime, so date and datetime2 columns
            ' arrive with datetime's range and precision instead of as SQL Server's date and
            ' datetime2 types.
            Case "datetime", "smalldatetime", "date", "datetime2" : Return New ColType(DateN, 8)
            Case "varbinary", "binary", "image", "blob" : Return New ColType(VarBin, -1)
            Case "text", "ntext" : Return New ColType(NVar, -1)
            ' Every other declared type, varchar and char included, becomes nvarchar, where SQL
            ' Server would send varchar and char columns as single-byte character types.
            Case Else : Return New ColType(NVar, If(n > 0 AndAlso n <= 4000, CInt(n), -1))
        End Select
    End Function

    ''' <summary>The type a column is sent as: its declared type when every value fits it, else one that holds them all.</summary>
    Shared Function ForColumn(decl As String, rows As List(Of Object()), i As Integer) As ColType
        Dim t = FromDecl(decl)
        For Each r In rows
            Dim v = r(i)
            If TypeOf v Is DBNull Then Continue For
            If t Is Nothing Then
                t = If(TypeOf v Is Long, New ColType(IntN, 4), If(TypeOf v Is Double, New ColType(FltN, 8), If(TypeOf v Is Byte(), New ColType(VarBin, -1), New ColType(NVar, 4000))))
            End If
            If t.Tds = IntN AndAlso t.Size = 4 AndAlso decl Is Nothing AndAlso TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then t.Size = 8
            If t.Tds = IntN AndAlso decl Is Nothing AndAlso TypeOf v Is Double Then t = New ColType(FltN, 8)
            If t.Convert(v) Is Nothing Then t = New ColType(NVar, -1)
            If t.Tds = NVar AndAlso t.Size > 0 AndAlso CStr(t.Convert(v)).Length > t.Size Then t.Size = If(decl Is Nothing AndAlso CStr(t.Convert(v)).Length <= 4000, 4000, -1)
        Next
        Return If(t, New ColType(NVar, 4000))
    End Function

    ''' <summary>The value as this type holds it, or Nothing when it does not fit.</summary>
    Function Convert(v As Object) As Object
        If TypeOf v Is DBNull Then Return v
        Dim s = If(TypeOf v Is String, CStr(v).Trim(), Nothing)
        Select Case Tds
            Case IntN
                Dim l As Long, dd As Double
                If TypeOf v Is Long Then
                    l = CLng(v)
                ElseIf TypeOf v Is Double AndAlso Math.Floor(CDbl(v)) = CDbl(v) AndAlso Math.Abs(CDbl(v)) < 9.2E+18 Then
                    l = CLng(v)
                ElseIf s Is Nothing OrElse Not (Long.TryParse(s, NumberStyles.Integer, Inv, l) OrElse (Double.TryParse(s, NumberStyles.Float, Inv, dd) AndAlso Math.Floor(dd) = dd AndAlso Math.Abs(dd) < 9.2E+18 AndAlso Long.TryParse(CLng(dd).ToString(Inv), l))) Then
                    Return Nothing
                End If
                Dim max = If(Size = 8, Long.MaxValue, If(Size = 4, Integer.MaxValue, If(Size = 2, Short.MaxValue, 255L)))
                If l > max OrElse l < If(Size = 1, 0, -max - 1) Then Return Nothing
                Return l
            Case BitN
                If TypeOf v Is Long OrElse TypeOf v Is Double Then Return CDbl(v) <> 0
                If s Is Nothing Then Return Nothing
                If s = "1" OrElse s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
                If s = "0" OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase) Then Return False
                Return Nothing
            Case FltN, DecN
                Dim d As Double
                If TypeOf v Is Long OrElse TypeOf v Is Double Then Return CDbl(v)
                If s IsNot Nothing AndAlso Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
                Return Nothing
            Case DateN
                Dim d As Date
                If TypeOf v Is Long Then s = v.ToString()
                If s Is Nothing Then Return Nothing
                If Date.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyyMMdd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyyMMdd HH:mm:ss"}, Inv, DateTimeStyles.None, d) _
                    OrElse (Not TypeOf v Is Long AndAlso (Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse Date.TryParse(s, Inv, DateTimeStyles.None, d))) Then
                    ' Dates before 1900-01-01 are rejected, which turns the whole column into
                    ' nvarchar, although SQL Server's datetime holds dates back to 1753.
                    If d >= Day0 Then Return d
                End If
                Return Nothing
            Case VarBin
                If TypeOf v Is Byte() Then Return v
                Return Nothing
            Case Else
                If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
                If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
                Return v.ToString()
        End Select
    End Function

    Sub WriteInfo(w As TdsWriter)
        w.B(Tds)
        Select Case Tds
            Case NVar : w.U16(If(IsMax, &HFFFF, Size * 2)) : w.Raw(Collation)
            Case VarBin : w.U16(&HFFFF)
            Case DecN : w.B(17) : w.B(Prec) : w.B(Scale)
            Case Else : w.B(Size)
        End Select
    End Sub

    Sub WriteValue(w As TdsWriter, value As Object)
        Dim v = Convert(value)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case Tds
            Case NVar, VarBin
                Dim b = If(isNull, Nothing, If(Tds = VarBin, CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v))))
                If Not IsMax Then
                    If isNull Then w.U16(&HFFFF) Else w.U16(b.Length) : w.Raw(b)
                ElseIf isNull Then
                    w.I64(-1)
                Else
                    w.I64(b.Length)
                    If b.Length > 0 Then w.I32(b.Length) : w.Raw(b)
                    w.I32(0)
                End If
            Case Else
                If isNull Then w.B(0) : Return
                Select Case Tds
                    Case IntN
                        w.B(Size) : w.Raw(BitConverter.GetBytes(CLng(v)).Take(Size).ToArray())
                    Case BitN : w.B(1) : w.B(If(CBool(v), 1, 0))
                    Case FltN : w.B(8) : w.Raw(BitConverter.GetBytes(CDbl(v)))
                    Case DecN
                        ' The value passes through a Double, so only about 15 significant digits
                        ' survive, where SQL Server sends decimal values exactly.
                        Dim d = Math.Round(CDec(CDbl(v)), Scale, MidpointRounding.AwayFromZero)
                        Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, Scale))))
                        w.B(17) : w.B(If(d < 0, 0, 1))
                        w.I32(bits(0)) : w.I32(bits(1)) : w.I32(bits(2)) : w.I32(0)
                    Case DateN
                        Dim d = CDate(v)
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks / 10000000.0 * 300))
                        w.B(8) : w.I32((d.Date - Day0).Days) : w.I32(CInt(Math.Min(ticks, 25919999)))
                End Select
        End Select
    End Sub

    ''' <summary>Reads a parameter's TYPE_INFO and value from an RPC request.</summary>
    Shared Function ReadParam(r As TdsReader) As Object
        Dim t = r.B()
        Select Case t
            Case &H30, &H32, &H34, &H38, &H7F, &H3B, &H3E, &H3D, &H3A, &H3C, &H7A   ' fixed-length types
                Dim n = If(t = &H30 Or t = &H32, 1, If(t = &H34, 2, If(t = &H38 Or t = &H3B Or t = &H3A Or t = &H7A, 4, 8)))
                Return Fixed(t, r.Bytes(n))
            Case IntN, BitN, FltN, DateN, &H6E, &H24
                r.B()
                Dim n = r.B()
                If n = 0 Then Return DBNull.Value
                Dim b = r.Bytes(n)
                If t = &H24 Then Return New Guid(b).ToString()
                Dim ft = If(t = IntN, If(n = 1, &H30, If(n = 2, &H34, If(n = 4, &H38, &H7F))), If(t = BitN, &H32, If(t = FltN, If(n = 4, &H3B, &H3E), If(t = DateN, If(n = 4, &H3A, &H3D), If(n = 4, &H7A, &H3C)))))
                Return Fixed(ft, b)
            Case DecN, &H6C
                r.B() : r.B()
                Dim sc = r.B(), n = r.B()
                If n = 0 Then Return DBNull.Value
                Dim sign = r.B(), b = r.Bytes(n - 1)
                Dim m As Decimal = 0
                For i = b.Length - 1 To 0 Step -1
                    m = m * 256 + b(i)
                Next
                Return If(sign = 0, -1, 1) * m / CDec(Math.Pow(10, sc))
            Case &H28, &H29, &H2A, &H2B
                Dim sc = If(t = &H28, 0, r.B()), n = r.B()
                If n = 0 Then Return DBNull.Value
                Dim b = r.Bytes(n), tn = If(t = &H28, 0, If(sc <= 2, 3, If(sc <= 4, 4, 5)))
                Dim tm As Long = 0
                For i = tn - 1 To 0 Step -1
                    tm = tm * 256 + b(i)
                Next
                Dim days = b(tn) Or (CInt(b(tn + 1)) << 8) Or (CInt(b(tn + 2)) << 16)
                If t = &H29 Then Return New TimeSpan(tm * CLng(Math.Pow(10, 7 - sc))).ToString()
                ' For datetimeoffset the offset bytes after the day count are read but never used,
                ' so the value arrives as its UTC time with no offset.
                Return New Date(1, 1, 1).AddDays(days).AddTicks(tm * CLng(Math.Pow(10, 7 - sc)))
            Case NVar, &HA7, &HEF, &HAF, VarBin, &HAD
                Dim max = r.U16()
                If t <> VarBin AndAlso t <> &HAD Then r.Bytes(5)
                Dim b As Byte()
                If max = &HFFFF Then
                    Dim total = r.I64()
                    If total = -1 Then Return DBNull.Value
                    Dim ms As New IO.MemoryStream
                    Do
                        Dim n = r.I32()
                        If n = 0 Then Exit Do
                        ms.Write(r.Bytes(n), 0, n)
                    Loop
                    b = ms.ToArray()
                Else
                    Dim n = r.U16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = r.Bytes(n)
                End If
                If t = VarBin OrElse t = &HAD Then Return b
                ' Non-Unicode text is always decoded as code page 1252, ignoring the collation
                ' bytes skipped above, while SQL Server uses that collation's code page.
                Return If(t = NVar OrElse t = &HEF, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case Else
                Throw New SqlError("The stand-in does not take parameters of TDS type " & t & ".", 8016)
        End Select
    End Function

    Shared Function Fixed(t As Integer, b As Byte()) As Object
        Select Case t
            Case &H30 : Return CLng(b(0))
            Case &H32 : Return b(0) <> 0
            Case &H34 : Return CLng(BitConverter.ToInt16(b, 0))
            Case &H38 : Return CLng(BitConverter.ToInt32(b, 0))
            Case &H7F : Return BitConverter.ToInt64(b, 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(b, 0))
            Case &H3E : Return BitConverter.ToDouble(b, 0)
            Case &H3D : Return Day0.AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(b, 4) / 300.0 * 10000000)))
            Case &H3A : Return Day0.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
            Case &H7A : Return BitConverter.ToInt32(b, 0) / 10000D
            Case Else : Return CDec((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
        End Select
    End Function
End Class
