' SOAP web-service stand-in for NorneTix: one HTTP server on 127.0.0.1 (port 8090, or --port N) that answers
' the SOAP 1.1 calls of the program's web-service clients (http://127.0.0.1:8090/<Service>.asmx). Each
' operation is a handler in Operations.vb; tables come from SoapData.txt beside the program (--data DIR),
' and what the calls hand in (error reports, SMS, notifications, published plans, calendars) is written
' under the out folder (--out DIR). Settings in SoapServer.exe.config, arguments override them:
'   mono SoapServer.exe [--port 8090] [--data DIR] [--out DIR] [--ldap "LDAP://127.0.0.1:3389/dc=nornetix,dc=test#"]
Imports System.Configuration
Imports System.Net
Imports System.Text
Imports System.Threading

Module Server
    ''' <summary>The settings: port, data, out, ldap (the directory servers FindLDAP lists).</summary>
    Public Setting As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Data As New DataSet
    Const Tempuri = "http://tempuri.org/"

    ''' <summary>A refusal or a bad call: answered as a SOAP fault.</summary>
    Public Class SoapFault
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>One call: the service (from the path), the operation and its body element.</summary>
    Public Class Req
        Public Service, Op As String
        Public Body As XmlElement

        ''' <summary>The text of a parameter, Nothing when the client left it out.</summary>
        Default Public ReadOnly Property P(name As String) As String
            Get
                Return Body.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName = name)?.InnerText
            End Get
        End Property

        Public Function Bytes(name As String) As Byte()
            Return Convert.FromBase64String(If(P(name), ""))
        End Function
    End Class

    Sub Main(args As String())
        For Each k In ConfigurationManager.AppSettings.AllKeys
            Setting(k) = ConfigurationManager.AppSettings(k)
        Next
        For i = 0 To args.Length - 2 Step 2
            Setting(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        Dim here = Path.GetDirectoryName(GetType(Server).Assembly.Location)
        If Not Setting.ContainsKey("data") Then Setting("data") = here
        If Not Setting.ContainsKey("out") Then Setting("out") = Path.Combine(Path.GetTempPath(), "NorneTixSoap")
        LoadData(Path.Combine(Setting("data"), "SoapData.txt"))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & Setting("port") & "/")
        listener.Start()
        Console.WriteLine("SOAP stand-in listening on http://127.0.0.1:" & Setting("port") & "/, writing to " & Setting("out"))
        Do
            Dim ctx = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Answer(ctx))
        Loop
    End Sub

    ''' <summary>
    ''' Reads the tables: "=Name" starts a table, the next line names its columns (tab-separated, ":int" for
    ''' numbers), each further line is a row; lines starting with # are comments.
    ''' </summary>
    Sub LoadData(file As String)
        Dim t As DataTable = Nothing
        For Each line In IO.File.ReadAllLines(file, Encoding.UTF8)
            If line = "" OrElse line.StartsWith("#") Then Continue For
            If line.StartsWith("=") Then
                t = Data.Tables.Add(line.Substring(1))
            ElseIf t.Columns.Count = 0 Then
                For Each c In line.Split(ControlChars.Tab)
                    t.Columns.Add(c.Split(":"c)(0), If(c.EndsWith(":int"), GetType(Integer), GetType(String)))
                Next
            Else
                t.Rows.Add(line.Split(ControlChars.Tab).Select(Function(v, i) If(v = "" AndAlso t.Columns(i).DataType IsNot GetType(String), DBNull.Value, CObj(v))).ToArray())
            End If
        Next
    End Sub

    Sub Answer(ctx As HttpListenerContext)
        Dim r As New Req With {.Service = Path.GetFileNameWithoutExtension(ctx.Request.Url.AbsolutePath)}
        Dim result As Object, fault As String = Nothing
        Try
            Dim doc As New XmlDocument
            doc.Load(ctx.Request.InputStream)
            r.Body = doc.DocumentElement.ChildNodes.OfType(Of XmlElement).First(Function(e) e.LocalName = "Body").ChildNodes.OfType(Of XmlElement).First()
            r.Op = r.Body.LocalName
            result = Operations.Run(r)
        Catch ex As Exception
            fault = If(TypeOf ex Is SoapFault, ex.Message, ex.ToString)
            If Not TypeOf ex Is SoapFault Then Console.Error.WriteLine(r.Service & "/" & r.Op & ": " & ex.ToString)
        End Try
        Dim ms As New MemoryStream
        Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            w.WriteStartElement("s", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/")
            w.WriteAttributeString("xmlns", "xsi", Nothing, "http://www.w3.org/2001/XMLSchema-instance")
            w.WriteAttributeString("xmlns", "xsd", Nothing, "http://www.w3.org/2001/XMLSchema")
            w.WriteStartElement("s", "Body", Nothing)
            If fault IsNot Nothing Then
                w.WriteStartElement("s", "Fault", Nothing)
                w.WriteElementString("faultcode", "s:Client")
                w.WriteElementString("faultstring", fault)
                w.WriteEndElement()
            Else
                w.WriteStartElement(r.Op & "Response", Tempuri)
                If result IsNot Nothing Then WriteResult(w, r.Op & "Result", result)
                w.WriteEndElement()
            End If
        End Using
        ' Under Mono a request on a connection the listener kept open is sometimes never answered: each answer closes it.
        ctx.Response.KeepAlive = False
        ctx.Response.StatusCode = If(fault Is Nothing, 200, 500)
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.OutputStream.Write(ms.ToArray(), 0, CInt(ms.Length))
        ctx.Response.Close()
    End Sub

    ''' <summary>
    ''' Writes a result as the clients read it: text and numbers with xsi:type (the Object results need it),
    ''' bytes as base64, a string array as string elements, a DataSet as schema and diffgram, a table as one
    ''' element per row named as the table.
    ''' </summary>
    Sub WriteResult(w As XmlWriter, name As String, v As Object)
        w.WriteStartElement(name, Tempuri)
        Select Case True
            Case TypeOf v Is String, TypeOf v Is Integer
                w.WriteAttributeString("xsi", "type", Nothing, If(TypeOf v Is String, "xsd:string", "xsd:int"))
                w.WriteString(v.ToString)
            Case TypeOf v Is Byte()
                w.WriteBase64(v, 0, v.Length)
            Case TypeOf v Is String()
                For Each s As String In v
                    w.WriteElementString("string", Tempuri, s)
                Next
            Case TypeOf v Is DataSet
                v.WriteXmlSchema(w)
                v.WriteXml(w, XmlWriteMode.DiffGram)
            Case TypeOf v Is DataTable
                For Each row As DataRow In v.Rows
                    w.WriteStartElement(v.TableName, Tempuri)
                    For Each c As DataColumn In v.Columns
                        w.WriteElementString(c.ColumnName, Tempuri, row(c).ToString)
                    Next
                    w.WriteEndElement()
                Next
        End Select
        w.WriteEndElement()
    End Sub

    Private Counter As Integer

    ''' <summary>Files what a call handed in under out/&lt;folder&gt;/ (a new file unless named) and answers "OK".</summary>
    Function Record(folder As String, text As String, Optional name As String = Nothing) As String
        Dim dir = Path.Combine(Setting("out"), folder)
        Directory.CreateDirectory(dir)
        If name Is Nothing Then name = Date.Now.ToString("yyyyMMddHHmmssfff") & "-" & Interlocked.Increment(Counter) & ".txt"
        IO.File.WriteAllText(Path.Combine(dir, String.Concat(name.Split(Path.GetInvalidFileNameChars()))), text, Encoding.UTF8)
        Return "OK"
    End Function
End Module
