' Stand-in for the Exchange server that Independentsoft.Exchange (EWS) and Independentsoft.Webdav.Exchange
' talk to: a local mail store. The store root is the folder named by the environment variable
' NORNETIX_MAILSTORE, else <local application data>/NorneTix/mailstore. Each mailbox is a folder below
' it (named by the login or address), each mail folder a subfolder (Inbox, Drafts, Sent Items, ...),
' and each item one XML file with its kind, its properties and its attached files. Both libraries
' read and write the same files.
Imports System.Globalization
Imports System.Xml.Linq
Imports Microsoft.VisualBasic.CompilerServices
Imports Independentsoft.Exchange

Friend Class StoredFile
    Public Name As String
    Public ContentId As String = ""
    Public ContentType As String = ""
    Public Data As Byte()
End Class

Friend Module MailStore
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ' Property names of the two libraries that stand for the same stored value.
    Private ReadOnly Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ToRecipients", "To"}, {"CcRecipients", "Cc"}, {"AllAttendees", "To"}, {"DisplayTo", "To"},
        {"HtmlDescription", "Body"}, {"Read", "IsRead"}, {"DateReceived", "ReceivedTime"},
        {"StartDate", "StartTime"}, {"EndDate", "EndTime"}, {"CommonStart", "StartTime"}, {"CommonEnd", "EndTime"},
        {"ReminderSet", "ReminderIsSet"}, {"FriendlyName", "DisplayName"}, {"TelephoneNumber", "BusinessPhone"},
        {"Organization", "CompanyName"}, {"Office", "OfficeLocation"}, {"Title", "JobTitle"},
        {"Email1EmailAddress", "Email1Address"}, {"SenderName", "From"},
        {"LastVerbExecuted", "http://schemas.microsoft.com/mapi/proptag/x10810003"}}

    ' Item kinds (the EWS class names) and their WebDAV content classes.
    Public ReadOnly ContentClasses As New Dictionary(Of String, String) From {
        {"Message", "urn:content-classes:message"}, {"MeetingMessage", "urn:content-classes:calendarmessage"},
        {"Appointment", "urn:content-classes:appointment"}, {"Contact", "urn:content-classes:person"},
        {"Task", "urn:content-classes:task"}, {"Note", "urn:content-classes:note"}}

    Public ReadOnly StandardFolders As String() = {"Inbox", "Drafts", "Sent Items", "Deleted Items", "Calendar", "Contacts", "Tasks", "Notes"}

    Public Function Root() As String
        Dim r = Environment.GetEnvironmentVariable("NORNETIX_MAILSTORE")
        If String.IsNullOrEmpty(r) Then r = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "NorneTix", "mailstore")
        Return Path.GetFullPath(r)
    End Function

    Public Function KeyOf(name As String) As String
        Dim k As String = Nothing
        Return If(Aliases.TryGetValue(name, k), k, name)
    End Function

    ''' <summary>The path below the root whose parts match the given ones in any case; missing parts keep their spelling.</summary>
    Public Function Find(rel As String) As String
        Dim p = Root()
        For Each s In rel.Split({"/"c, "\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim hit As String = Nothing
            If Directory.Exists(p) Then hit = Directory.GetFileSystemEntries(p).FirstOrDefault(Function(e) String.Equals(Path.GetFileName(e), s, StringComparison.OrdinalIgnoreCase))
            p = If(hit, Path.Combine(p, s))
        Next
        Return p
    End Function

    Public Function Rel(full As String) As String
        Return full.Substring(Root().Length).Replace(Path.DirectorySeparatorChar, "/"c).Trim("/"c)
    End Function

    ''' <summary>A new mailbox gets the standard folders, as on the server.</summary>
    Public Function OpenMailbox(name As String) As String
        Dim d = Find(name.ToLowerInvariant())
        For Each f In StandardFolders
            Directory.CreateDirectory(Path.Combine(d, f))
        Next
        Return d
    End Function

    Public Function NewFile(folder As String) As String
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, Guid.NewGuid().ToString("N") & ".xml")
    End Function

    ''' <summary>Moves a file into a folder, under a new name if the name is taken there.</summary>
    Public Function MoveTo(file As String, folder As String) As String
        Dim target = Path.Combine(folder, Path.GetFileName(file))
        If String.Equals(target, file, StringComparison.OrdinalIgnoreCase) Then Return file
        If IO.File.Exists(target) Then target = NewFile(folder)
        Directory.CreateDirectory(folder)
        IO.File.Move(file, target)
        Return target
    End Function

    Public Function ToText(v As Object) As String
        If v Is Nothing Then Return Nothing
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-ddTHH:mm:ss", Inv)
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is [Enum] Then Return Convert.ToInt32(v).ToString(Inv)
        If TypeOf v Is IEnumerable(Of Mailbox) Then Return String.Join("; ", CType(v, IEnumerable(Of Mailbox)))
        If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, Inv)
        Return v.ToString()
    End Function

    Public Function FromText(s As String, t As Type) As Object
        If t.IsEnum Then Return [Enum].Parse(t, s, True)
        If t Is GetType(Mailbox) Then Return Mailbox.Parse(s)
        Return Conversions.ChangeType(s, t)
    End Function

    Private Function Stored(p As Reflection.PropertyInfo) As Boolean
        Return p.GetIndexParameters().Length = 0 AndAlso (p.GetSetMethod() IsNot Nothing OrElse p.PropertyType Is GetType(List(Of Mailbox)))
    End Function

    ''' <summary>Writes an item: the values it was read with, overwritten by its settable properties.</summary>
    Public Sub Write(file As String, kind As String, item As Object, bag As Dictionary(Of String, String), files As List(Of StoredFile))
        If item IsNot Nothing Then
            For Each p In item.GetType().GetProperties().Where(AddressOf Stored)
                Dim v = p.GetValue(item, Nothing)
                If v Is Nothing Then Continue For
                bag(KeyOf(p.Name)) = ToText(v)
                If TypeOf v Is Body Then bag(KeyOf(p.Name) & "Type") = CType(v, Body).Type.ToString()
            Next
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Dim x As New XElement("item", New XAttribute("kind", kind),
            bag.Select(Function(kv) New XElement("p", New XAttribute("k", kv.Key), kv.Value)),
            files.Select(Function(f) New XElement("file", New XAttribute("name", f.Name), New XAttribute("cid", f.ContentId), New XAttribute("type", f.ContentType), Convert.ToBase64String(f.Data))))
        x.Save(file)
    End Sub

    Public Function Read(file As String, bag As Dictionary(Of String, String), files As List(Of StoredFile)) As String
        Dim x = XElement.Load(file)
        For Each p In x.<p>
            bag(p.@k) = p.Value
        Next
        For Each f In x.<file>
            files.Add(New StoredFile With {.Name = f.@name, .ContentId = f.@cid, .ContentType = f.@type, .Data = Convert.FromBase64String(f.Value)})
        Next
        Return x.@kind
    End Function

    ''' <summary>Sets an item's properties from the values read.</summary>
    Public Sub Apply(item As Object, bag As Dictionary(Of String, String))
        For Each p In item.GetType().GetProperties().Where(AddressOf Stored)
            Dim s As String = Nothing
            If Not bag.TryGetValue(KeyOf(p.Name), s) Then Continue For
            If p.PropertyType Is GetType(List(Of Mailbox)) Then
                CType(p.GetValue(item, Nothing), List(Of Mailbox)).AddRange(Mailbox.List(s))
            ElseIf p.PropertyType Is GetType(Body) Then
                Dim t As String = Nothing
                p.SetValue(item, New Body(s, If(bag.TryGetValue(KeyOf(p.Name) & "Type", t), [Enum].Parse(GetType(BodyType), t), BodyType.Html)), Nothing)
            Else
                p.SetValue(item, FromText(s, p.PropertyType), Nothing)
            End If
        Next
    End Sub

    ''' <summary>Sets one property by name, or keeps the value under its key when the item has no such property.</summary>
    Public Sub SetValue(item As Object, bag As Dictionary(Of String, String), name As String, value As Object)
        Dim p = item.GetType().GetProperty(name)
        If p Is Nothing OrElse p.GetSetMethod() Is Nothing Then
            bag(KeyOf(name)) = ToText(value)
        Else
            p.SetValue(item, If(value Is Nothing OrElse p.PropertyType.IsInstanceOfType(value), value, FromText(ToText(value), p.PropertyType)), Nothing)
        End If
    End Sub

    ''' <summary>The text of an HTML body, without tags and entities.</summary>
    Public Function PlainText(html As String) As String
        If html Is Nothing Then Return Nothing
        Dim t = Text.RegularExpressions.Regex.Replace(html, "<(br|/p|/div|/tr)[^>]*>", vbCrLf, Text.RegularExpressions.RegexOptions.IgnoreCase)
        t = Text.RegularExpressions.Regex.Replace(t, "<head.*?</head>|<[^>]+>", "", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
        Return Net.WebUtility.HtmlDecode(t).Trim()
    End Function
End Module
