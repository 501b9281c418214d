' Stand-in for Independentsoft.Webdav.Exchange, a WebDAV client for Exchange: only the types and
' members NorneTix calls. A resource URL "<server>/exchange/<mailbox>/<folder>/<item>" names the item
' file <mailbox>/<folder>/<item> of the local mail store (MailStore.vb); "<server>/public/..." names
' the store's folder "public". The Sql classes build a search that runs over a folder of the store.
Imports System.Net

Namespace Independentsoft.Webdav.Exchange

    Public Enum ResponseStatus
        None
        Accepted
    End Enum

    Public Enum MeetingStatus
        None
        Received
    End Enum

    Public NotInheritable Class ContentClassType
        Public Const Message As String = "urn:content-classes:message"
        Public Const Appointment As String = "urn:content-classes:appointment"
        Public Const Person As String = "urn:content-classes:person"
    End Class

    ''' <summary>The store needs no sign-in; the credential is taken and not used.</summary>
    Public Class WebdavSession
        Public Property UserMailbox As String

        Public Sub New(credential As NetworkCredential)
        End Sub
    End Class

    ''' <summary>The URLs of a mailbox and its standard folders.</summary>
    Public Class Mailbox
        Public Property Root As String

        Public ReadOnly Property Inbox As String
            Get
                Return Root & "/Inbox"
            End Get
        End Property

        Public ReadOnly Property Calendar As String
            Get
                Return Root & "/Calendar"
            End Get
        End Property

        Public ReadOnly Property Contacts As String
            Get
                Return Root & "/Contacts"
            End Get
        End Property

        Public ReadOnly Property DeletedItems As String
            Get
                Return Root & "/Deleted Items"
            End Get
        End Property

        Public Shared Narrowing Operator CType(m As Mailbox) As String
            Return m.Root
        End Operator
    End Class

    ''' <summary>A property name; names in a "urn:schemas:" or "DAV:" namespace are the store's own.</summary>
    Public Class PropertyName
        Public Property Name As String
        Public Property [Namespace] As String

        Public Sub New(name As String, [namespace] As String)
            Me.Name = name
            Me.Namespace = [namespace]
        End Sub

        Friend ReadOnly Property Key As String
            Get
                Return MailStore.KeyOf(If([Namespace] = "DAV:" OrElse [Namespace].StartsWith("urn:schemas:"), Name, [Namespace] & Name))
            End Get
        End Property
    End Class

    Public Class [Property]
        Inherits PropertyName
        Public Property Value As String

        Public Sub New(name As String, [namespace] As String, value As String)
            MyBase.New(name, [namespace])
            Me.Value = value
        End Sub
    End Class

    Public Class Attachment
        Public Property Address As String
        Public Property FileName As String
        Public Property ContentID As String
    End Class

    Public Class Response
        Public Property HRef As String
        Friend Entry As Entry
    End Class

    Public Class MultiStatus
        Public Property Response As Response()
    End Class

    Public Class RowRange
        Friend Ranges As New List(Of Integer())

        ''' <summary>Adds rows "first-last", counted from 0.</summary>
        Public Sub AddRange(range As String)
            Dim p = range.Split("-"c)
            Ranges.Add({CInt(p(0)), CInt(p(1))})
        End Sub
    End Class

    Public Class SearchResultRecord
        Public Property Address As String
        Public Property [Property] As [Property]()
    End Class

    ''' <summary>The requested properties of each found resource, in the order asked for.</summary>
    Public Class SearchResult
        Public Property Record As SearchResultRecord()

        Public Sub New(multiStatus As MultiStatus, properties As PropertyName())
            Record = multiStatus.Response.Select(Function(r) New SearchResultRecord With {.Address = r.HRef,
                .Property = properties.Select(Function(n) New [Property](n.Name, n.Namespace, If(MailStore.ToText(r.Entry.Raw(n)), ""))).ToArray()}).ToArray()
        End Sub
    End Class

    ''' <summary>A folder or an item found by a search.</summary>
    Friend Class Entry
        Public Address As String
        Public Folder As String
        Public Item As ContentClass.Item

        Public Function Raw(n As PropertyName) As Object
            Select Case n.Name
                Case "IsFolder" : Return Folder IsNot Nothing
                Case "HRef", "PermanentUrl" : Return Address
                Case "HasAttachment" : Return Item IsNot Nothing AndAlso Item.Files.Count > 0
            End Select
            If Item Is Nothing Then Return If(n.Name = "DisplayName", Folder, If(n.Name = "ContentClass", "urn:content-classes:folder", Nothing))
            Dim p = Item.GetType().GetProperty(n.Name)
            If p IsNot Nothing AndAlso n.Key = MailStore.KeyOf(n.Name) Then Return p.GetValue(Item, Nothing)
            Dim s As String = Nothing
            Item.Bag.TryGetValue(n.Key, s)
            Return s
        End Function
    End Class

    Public Class Resource
        Private ReadOnly Session As WebdavSession

        Public Sub New(session As WebdavSession)
            Me.Session = session
        End Sub

        ''' <summary>The mailbox whose URL starts the session's UserMailbox (up to the name after "/exchange/").</summary>
        Public ReadOnly Property Mailbox As Mailbox
            Get
                ' Unlike a client of a real server, reading this property changes the local store:
                ' when a name follows "/exchange/", it creates that mailbox folder and its
                ' standard folders.
                Dim u = Session.UserMailbox
                Dim i = u.IndexOf("/exchange/", StringComparison.OrdinalIgnoreCase)
                If i >= 0 Then
                    Dim j = u.IndexOf("/"c, i + 10)
                    If j > 0 Then u = u.Substring(0, j)
                    MailStore.OpenMailbox(Uri.UnescapeDataString(u.Substring(i + 10)))
                End If
                Return New Mailbox With {.Root = u}
            End Get
        End Property

        Private ReadOnly Property Sender As String
            Get
                Dim r = Mailbox.Root
                Return Uri.UnescapeDataString(r.Substring(r.LastIndexOf("/"c) + 1)).ToLowerInvariant()
            End Get
        End Property

        Friend Shared Function PathOf(url As String) As String
            Dim p = url
            Dim i = p.IndexOf("://")
            If i >= 0 Then p = p.Substring(i + 3)
            p = p.Substring(p.IndexOf("/"c) + 1)
            If p.StartsWith("exchange/", StringComparison.OrdinalIgnoreCase) Then p = p.Substring(9)
            Return MailStore.Find(Uri.UnescapeDataString(p))
        End Function

        Private Shared Function UrlOf(folderUrl As String, name As String) As String
            Return folderUrl.TrimEnd("/"c) & "/" & Uri.EscapeDataString(name)
        End Function

        Private Shared Function Load(file As String, t As Type) As ContentClass.Item
            Dim bag As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim files As New List(Of StoredFile)
            Dim kind = MailStore.Read(file, bag, files)
            If t Is Nothing Then t = Type.GetType("Independentsoft.Webdav.Exchange.ContentClass." & If(kind = "MeetingMessage", "CalendarMessage", kind))
            Dim it = CType(Activator.CreateInstance(t), ContentClass.Item)
            it.Bag = bag
            it.Files = files
            it.ContentClass = MailStore.ContentClasses(kind)
            it.File = file
            MailStore.Apply(it, bag)
            Return it
        End Function

        Private Function [Get](Of T As ContentClass.Item)(url As String) As T
            Dim f = PathOf(url)
            If Not IO.File.Exists(f) Then Throw New WebException("404 Not Found: " & url)
            Dim it = CType(Load(f, GetType(T)), T)
            it.Address = url
            Return it
        End Function

        Private Shared Function KindOf(it As ContentClass.Item) As String
            Return If(MailStore.ContentClasses.FirstOrDefault(Function(kv) kv.Value = it.ContentClass).Key, it.GetType().Name)
        End Function

        Private Shared Sub Save(it As ContentClass.Item, file As String)
            MailStore.Write(file, KindOf(it), it, it.Bag, it.Files)
        End Sub

        Public Function Exists(url As String) As Boolean
            Dim p = PathOf(url)
            Return IO.File.Exists(p) OrElse Directory.Exists(p)
        End Function

        Public Function Search(query As Sql.SqlQuery) As MultiStatus
            Return Search(query, Nothing)
        End Function

        Public Function Search(url As String, query As Sql.SqlQuery) As MultiStatus
            ' The url argument is ignored, and the folder named in the query's From is searched. A
            ' WebDAV client sends the SEARCH request to the URL it is given.
            Return Search(query, Nothing)
        End Function

        ''' <summary>Runs the query over the folders and items directly in its From folder; items come newest first, as the EWS stand-in lists them, unless the query orders them.</summary>
        Public Function Search(query As Sql.SqlQuery, range As RowRange) As MultiStatus
            Dim folderUrl = query.From.Url
            Dim d = PathOf(folderUrl)
            If Not Directory.Exists(d) Then Throw New WebException("404 Not Found: " & folderUrl)
            Dim found = Directory.GetDirectories(d).Select(Function(s) New Entry With {.Address = UrlOf(folderUrl, Path.GetFileName(s)) & "/", .Folder = Path.GetFileName(s)}).
                Concat(Directory.GetFiles(d).OrderByDescending(AddressOf IO.File.GetLastWriteTimeUtc).Select(Function(f) New Entry With {.Address = UrlOf(folderUrl, Path.GetFileName(f)), .Item = Load(f, Nothing)})).
                Where(Function(e) query.Where.Test(e))
            If query.OrderBy IsNot Nothing Then
                ' Keys are compared as text, unlike a server ORDER BY on typed values. Dates in
                ' the store's yyyy-MM-ddTHH:mm:ss form still sort in time order, but numbers do
                ' not: "10" sorts before "9".
                Dim key As Func(Of Entry, String) = Function(e) If(MailStore.ToText(e.Raw(query.OrderBy.Property)), "")
                found = If(query.OrderBy.Order = Sql.Order.Desc, found.OrderByDescending(key), found.OrderBy(key))
            End If
            Dim list = found.ToList()
            If range IsNot Nothing Then list = range.Ranges.SelectMany(Function(r) list.Skip(r(0)).Take(r(1) - r(0) + 1)).ToList()
            Return New MultiStatus With {.Response = list.Select(Function(e) New Response With {.HRef = e.Address, .Entry = e}).ToArray()}
        End Function

        Public Sub Delete(url As String)
            Dim p = PathOf(url)
            ' A missing item is not reported, because File.Delete does nothing when the file is
            ' absent and its folder exists. A WebDAV DELETE of a missing resource answers 404.
            If Directory.Exists(p) Then Directory.Delete(p, True) Else IO.File.Delete(p)
        End Sub

        ''' <summary>Moves a resource; a taken target is replaced when overwrite is set, else the resource gets a new name when allowRename is set.</summary>
        Public Sub Move(sourceUrl As String, destinationUrl As String, overwrite As Boolean, allowRename As Boolean)
            Dim src = PathOf(sourceUrl)
            Dim dst = PathOf(destinationUrl)
            ' Only item files can be moved here; a folder as the source fails with 404. A WebDAV
            ' MOVE also moves collections.
            If Not IO.File.Exists(src) Then Throw New WebException("404 Not Found: " & sourceUrl)
            If IO.File.Exists(dst) Then
                If overwrite Then
                    IO.File.Delete(dst)
                ElseIf allowRename Then
                    dst = MailStore.NewFile(Path.GetDirectoryName(dst))
                Else
                    Throw New WebException("412 Precondition Failed: " & destinationUrl)
                End If
            End If
            Directory.CreateDirectory(Path.GetDirectoryName(dst))
            IO.File.Move(src, dst)
        End Sub

        Public Function GetMessage(url As String) As ContentClass.Message
            Return [Get](Of ContentClass.Message)(url)
        End Function

        Public Function GetAppointment(url As String) As ContentClass.Appointment
            Return [Get](Of ContentClass.Appointment)(url)
        End Function

        Public Function GetTask(url As String) As ContentClass.Task
            Return [Get](Of ContentClass.Task)(url)
        End Function

        Public Function GetNote(url As String) As ContentClass.Note
            Return [Get](Of ContentClass.Note)(url)
        End Function

        Public Function GetContact(url As String) As ContentClass.Contact
            Return [Get](Of ContentClass.Contact)(url)
        End Function

        Public Function GetAppointments() As ContentClass.Appointment()
            Return GetAppointments(Mailbox.Calendar)
        End Function

        Public Function GetAppointments(folderUrl As String) As ContentClass.Appointment()
            Return Directory.GetFiles(PathOf(folderUrl)).Select(Function(f) GetAppointment(UrlOf(folderUrl, Path.GetFileName(f)))).Where(Function(a) a.ContentClass = ContentClassType.Appointment).ToArray()
        End Function

        ''' <summary>The files attached to the item; each has the address "item URL/file name".</summary>
        Public Function GetAttachment(url As String) As Attachment()
            Return [Get](Of ContentClass.Item)(url).Files.Select(Function(f) New Attachment With {.Address = UrlOf(url, f.Name), .FileName = f.Name, .ContentID = f.ContentId}).ToArray()
        End Function

        Private Function FileOf(attachmentUrl As String, ByRef item As ContentClass.Item) As StoredFile
            Dim i = attachmentUrl.LastIndexOf("/"c)
            item = [Get](Of ContentClass.Item)(attachmentUrl.Substring(0, i))
            Dim name = Uri.UnescapeDataString(attachmentUrl.Substring(i + 1))
            Return item.Files.First(Function(f) f.Name = name)
        End Function

        Public Function GetInputStream(url As String) As Stream
            Return New MemoryStream(FileOf(url, Nothing).Data)
        End Function

        Public Sub SetProperty(url As String, [property] As [Property])
            SetProperty(url, {[property]})
        End Sub

        Public Sub SetProperty(url As String, name As String, [namespace] As String, value As String)
            SetProperty(url, {New [Property](name, [namespace], value)})
        End Sub

        ''' <summary>Sets properties of an item, or of a file attached to it (its content id x3712001f and MIME type x370e001f).</summary>
        Public Sub SetProperty(url As String, properties As [Property]())
            Dim it As ContentClass.Item = Nothing
            If IO.File.Exists(PathOf(url)) Then
                it = [Get](Of ContentClass.Item)(url)
                For Each p In properties
                    it.Bag(p.Key) = p.Value
                Next
            Else
                Dim f = FileOf(url, it)
                For Each p In properties
                    If p.Name = "x3712001f" Then f.ContentId = p.Value
                    If p.Name = "x370e001f" Then f.ContentType = p.Value
                Next
            End If
            MailStore.Write(it.File, KindOf(it), Nothing, it.Bag, it.Files)
        End Sub

        Public Sub SaveItem(item As ContentClass.Item)
            Save(item, item.File)
        End Sub

        Public Function CreateItem(message As ContentClass.Message) As MultiStatus
            Dim file = MailStore.NewFile(Path.Combine(PathOf(Mailbox.Root), "Drafts"))
            Save(message, file)
            Return New MultiStatus With {.Response = {New Response With {.HRef = UrlOf(Mailbox.Root & "/Drafts", Path.GetFileName(file))}}}
        End Function

        ''' <summary>Delivers the message into the Inbox of each address in To and Cc, and keeps it in the sender's Sent Items.</summary>
        Public Sub SendMessage(message As ContentClass.Message)
            message.From = If(message.From, Sender)
            message.DateReceived = Date.Now
            message.Read = False
            For Each a In Independentsoft.Exchange.Mailbox.List(message.To & ";" & message.Cc)
                Save(message, MailStore.NewFile(Path.Combine(MailStore.OpenMailbox(a.EmailAddress), "Inbox")))
            Next
            message.Read = True
            Save(message, MailStore.NewFile(Path.Combine(MailStore.OpenMailbox(Sender), "Sent Items")))
        End Sub

        ''' <summary>Takes the meeting out of the calendar.</summary>
        Public Sub CancelMeeting(appointment As ContentClass.Appointment)
            IO.File.Delete(appointment.File)
        End Sub
    End Class
End Namespace

Namespace Independentsoft.Webdav.Exchange.ContentClass

    Public Class Item
        Friend Bag As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend Files As New List(Of StoredFile)
        Friend File As String
        Private _address As String

        Public Property Address As String
            Get
                Return _address
            End Get
            Friend Set(value As String)
                _address = value
            End Set
        End Property

        Public Property ContentClass As String
        Public Property MessageClass As String
        Public Property Subject As String
        Public Property Read As Boolean
        Public Property IsPrivate As Boolean

        Public ReadOnly Property Body As String
            Get
                Dim s As String = Nothing
                Bag.TryGetValue("Body", s)
                Return s
            End Get
        End Property

        ''' <summary>The item's file name, the last part of its address.</summary>
        Public ReadOnly Property DisplayName As String
            Get
                Return Path.GetFileName(File)
            End Get
        End Property
    End Class

    Public Class Message
        Inherits Item
        Public Property [To] As String
        Public Property Cc As String
        Public Property From As String
        Public Property HtmlDescription As String
        Public Property DateReceived As Date

        Public Sub New()
            ContentClass = ContentClassType.Message
        End Sub

        Public ReadOnly Property [Date] As Date
            Get
                Return DateReceived
            End Get
        End Property

        Public ReadOnly Property FromName As String
            Get
                Return If(From Is Nothing, Nothing, Independentsoft.Exchange.Mailbox.Parse(From).Name)
            End Get
        End Property

        Public ReadOnly Property FromEmail As String
            Get
                Return If(From Is Nothing, Nothing, Independentsoft.Exchange.Mailbox.Parse(From).EmailAddress)
            End Get
        End Property

        Public ReadOnly Property DisplayTo As String
            Get
                Return [To]
            End Get
        End Property

        Public ReadOnly Property ToUnicode As String
            Get
                Return [To]
            End Get
        End Property

        Public ReadOnly Property FromUnicode As String
            Get
                Return From
            End Get
        End Property

        Public ReadOnly Property CcUnicode As String
            Get
                Return Cc
            End Get
        End Property

        ''' <summary>The body as RTF, which the store does not keep.</summary>
        Public ReadOnly Property RtfBody As String
            Get
                Return Nothing
            End Get
        End Property

        Public Sub AddAttachment(fileName As String)
            Files.Add(New StoredFile With {.Name = Path.GetFileName(fileName), .Data = IO.File.ReadAllBytes(fileName)})
        End Sub
    End Class

    Public Class CalendarMessage
        Inherits Message
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property Location As String
        Public Property CalendarUID As String

        Public Sub New()
            ContentClass = MailStore.ContentClasses("MeetingMessage")
        End Sub
    End Class

    Public Class Appointment
        Inherits Item
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property Location As String
        Public Property CalendarUID As String
        Public Property ResponseStatus As ResponseStatus
        Public Property MeetingStatus As MeetingStatus

        Public ReadOnly Property Organizer As String
            Get
                Dim s As String = Nothing
                Bag.TryGetValue("From", s)
                Return s
            End Get
        End Property

        Public ReadOnly Property AllAttendees As String
            Get
                Dim s As String = Nothing
                Bag.TryGetValue("To", s)
                Return s
            End Get
        End Property
    End Class

    Public Class Task
        Inherits Item
        Public Property CommonStart As Date
        Public Property CommonEnd As Date
    End Class

    Public Class Note
        Inherits Item
    End Class

    Public Class Contact
        Inherits Item
        Public Property FriendlyName As String
        Public Property JobTitle As String
        Public Property TelephoneNumber As String
    End Class
End Namespace
