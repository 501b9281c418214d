' Stand-in for Independentsoft.Exchange's Service, property paths and restrictions: the calls NorneTix
' makes, each doing its work on the local mail store (MailStore.vb). Sending delivers a copy into
' each recipient's Inbox and keeps the sent item in the sender's Sent Items.
Imports System.Net

Namespace Independentsoft.Exchange

    ''' <summary>Names an item property; restrictions and updates find it by this name.</summary>
    Public Class PropertyPath
        Friend ReadOnly Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public NotInheritable Class ItemPropertyPath
        Public Shared ReadOnly Subject As New PropertyPath("Subject")
        Public Shared ReadOnly Body As New PropertyPath("Body")
        Public Shared ReadOnly ItemClass As New PropertyPath("ItemClass")
        Public Shared ReadOnly CreatedTime As New PropertyPath("CreatedTime")
        Public Shared ReadOnly LastModifiedTime As New PropertyPath("LastModifiedTime")
        Public Shared ReadOnly LastModifierName As New PropertyPath("LastModifierName")
    End Class

    Public NotInheritable Class MessagePropertyPath
        Public Shared ReadOnly IsRead As New PropertyPath("IsRead")
        Public Shared ReadOnly ReceivedTime As New PropertyPath("ReceivedTime")
        Public Shared ReadOnly FlagStatus As New PropertyPath("FlagStatus")
        Public Shared ReadOnly LastVerbExecuted As New PropertyPath("LastVerbExecuted")
        ''' <summary>
        ''' Left empty in this stub, where the list is never read; the library fills it with the
        ''' message property paths.
        ''' </summary>
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath)
    End Class

    Public NotInheritable Class AppointmentPropertyPath
        Public Shared ReadOnly StartTime As New PropertyPath("StartTime")
        Public Shared ReadOnly EndTime As New PropertyPath("EndTime")
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath)
    End Class

    Public NotInheritable Class ContactPropertyPath
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath)
    End Class

    Public NotInheritable Class FolderPropertyPath
        Public Shared ReadOnly AllPropertyPaths As IList(Of PropertyPath) = New List(Of PropertyPath)
    End Class

    Public MustInherit Class Restriction
        Friend MustOverride Function Test(item As Item) As Boolean

        Friend Shared Function ValueOf(item As Item, path As PropertyPath) As Object
            Dim p = item.GetType().GetProperty(path.Name)
            Return If(p Is Nothing, Nothing, p.GetValue(item, Nothing))
        End Function
    End Class

    ''' <summary>Compares an item's property with a value; an item without the property never matches.</summary>
    Public MustInherit Class Comparison
        Inherits Restriction
        Private ReadOnly Path As PropertyPath
        Private ReadOnly Value As Object

        Protected Sub New(path As PropertyPath, value As Object)
            Me.Path = path
            Me.Value = value
        End Sub

        Protected MustOverride Function Holds(order As Integer) As Boolean

        Friend Overrides Function Test(item As Item) As Boolean
            Dim v = ValueOf(item, Path)
            If v Is Nothing Then Return False
            If TypeOf Value Is Date Then Return Holds(Date.Compare(CDate(v), CDate(Value)))
            If TypeOf Value Is Boolean Then Return Holds(CBool(v).CompareTo(CBool(Value)))
            Return Holds(String.Compare(MailStore.ToText(v), MailStore.ToText(Value), StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class IsEqualTo
        Inherits Comparison
        Public Sub New(path As PropertyPath, value As Object)
            MyBase.New(path, value)
        End Sub
        Protected Overrides Function Holds(order As Integer) As Boolean
            Return order = 0
        End Function
    End Class

    Public Class IsGreaterThan
        Inherits Comparison
        Public Sub New(path As PropertyPath, value As Object)
            MyBase.New(path, value)
        End Sub
        Protected Overrides Function Holds(order As Integer) As Boolean
            Return order > 0
        End Function
    End Class

    Public Class IsGreaterThanOrEqualTo
        Inherits Comparison
        Public Sub New(path As PropertyPath, value As Object)
            MyBase.New(path, value)
        End Sub
        Protected Overrides Function Holds(order As Integer) As Boolean
            Return order >= 0
        End Function
    End Class

    Public Class IsLessThan
        Inherits Comparison
        Public Sub New(path As PropertyPath, value As Object)
            MyBase.New(path, value)
        End Sub
        Protected Overrides Function Holds(order As Integer) As Boolean
            Return order < 0
        End Function
    End Class

    Public Class IsLessThanOrEqualTo
        Inherits Comparison
        Public Sub New(path As PropertyPath, value As Object)
            MyBase.New(path, value)
        End Sub
        Protected Overrides Function Holds(order As Integer) As Boolean
            Return order <= 0
        End Function
    End Class

    Public Class [And]
        Inherits Restriction
        Private ReadOnly A, B As Restriction

        Public Sub New(a As Restriction, b As Restriction)
            Me.A = a
            Me.B = b
        End Sub

        Friend Overrides Function Test(item As Item) As Boolean
            Return A.Test(item) AndAlso B.Test(item)
        End Function
    End Class

    Public Class [Or]
        Inherits Restriction
        Private ReadOnly A, B As Restriction

        Public Sub New(a As Restriction, b As Restriction)
            Me.A = a
            Me.B = b
        End Sub

        Friend Overrides Function Test(item As Item) As Boolean
            Return A.Test(item) OrElse B.Test(item)
        End Function
    End Class

    Public Class Contains
        Inherits Restriction
        Private ReadOnly Path As PropertyPath
        Private ReadOnly Value As String
        Private ReadOnly Comparison As ContainmentComparison

        Public Sub New(path As PropertyPath, value As String, mode As ContainmentMode, comparison As ContainmentComparison)
            Me.Path = path
            Me.Value = value
            Me.Comparison = comparison
        End Sub

        Friend Overrides Function Test(item As Item) As Boolean
            Dim v = ValueOf(item, Path)
            Return v IsNot Nothing AndAlso v.ToString().IndexOf(Value, If(Comparison = ContainmentComparison.IgnoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)) >= 0
        End Function
    End Class

    Public Class Service
        Private ReadOnly Box As String
        ''' <summary>
        ''' Neither property is read in this stub; the library applies the version and timeout to
        ''' each request it sends to the server.
        ''' </summary>
        Public Property RequestServerVersion As RequestServerVersion
        Public Property Timeout As Integer

        Public Sub New()
        End Sub

        ''' <summary>The mailbox is the credential's user name; without one, the user running the program.</summary>
        Public Sub New(url As String, credentials As ICredentials)
            ' The url is never used here, while the library sends every request to that address.
            Dim nc = TryCast(credentials, NetworkCredential)
            Box = If(nc Is Nothing OrElse String.IsNullOrEmpty(nc.UserName), Environment.UserName, nc.UserName).ToLowerInvariant()
            MailStore.OpenMailbox(Box)
        End Sub

        Private Function FolderName(f As StandardFolder) As String
            If f = StandardFolder.MailboxRoot Then Return ""
            Return MailStore.StandardFolders.First(Function(n) n.Replace(" ", "") = f.ToString())
        End Function

        Private Function DirOf(id As FolderId) As String
            Dim s = TryCast(id, StandardFolderId)
            If s Is Nothing Then Return MailStore.Find(id.Id)
            Dim box = If(s.Mailbox Is Nothing, Me.Box, s.Mailbox.EmailAddress.ToLowerInvariant())
            Return Path.Combine(MailStore.OpenMailbox(box), FolderName(s.Folder))
        End Function

        Private Shared Function Load(file As String) As Item
            Dim bag As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim files As New List(Of StoredFile)
            Dim kind = MailStore.Read(file, bag, files)
            Dim it = CType(Activator.CreateInstance(Type.GetType("Independentsoft.Exchange." & kind)), Item)
            it.Bag = bag
            it.Files = files
            MailStore.Apply(it, bag)
            it.ItemId = New ItemId(MailStore.Rel(file))
            Return it
        End Function

        Private Shared Sub Save(it As Item, file As String)
            MailStore.Write(file, it.GetType().Name, it, it.Bag, it.Files)
            it.ItemId = New ItemId(MailStore.Rel(file)) With {.ChangeKey = Guid.NewGuid().ToString("N")}
        End Sub

        Private Shared Function FileOf(id As String) As String
            Dim f = MailStore.Find(id)
            If Not File.Exists(f) Then Throw New ServiceRequestException("The specified object was not found in the store.")
            Return f
        End Function

        ''' <summary>
        ''' propertyPaths is never read in this stub, which loads every stored property of each
        ''' item; the library returns only the properties asked for.
        ''' </summary>
        Public Function FindItem(folderId As FolderId, Optional propertyPaths As IList(Of PropertyPath) = Nothing, Optional restriction As Restriction = Nothing) As FindItemResponse
            Dim d = DirOf(folderId)
            If Not Directory.Exists(d) Then Throw New ServiceRequestException("The specified folder could not be found in the store.")
            Dim found = From f In Directory.GetFiles(d) Select it = Load(f) Where restriction Is Nothing OrElse restriction.Test(it) Order By it.CreatedTime Descending
            Return New FindItemResponse With {.Items = found.ToList()}
        End Function

        Public Function FindItem(folderId As FolderId, restriction As Restriction) As FindItemResponse
            Return FindItem(folderId, Nothing, restriction)
        End Function

        ''' <summary>The appointments that overlap the view's period.</summary>
        Public Function FindItem(folderId As FolderId, propertyPaths As IList(Of PropertyPath), view As CalendarView) As FindItemResponse
            Return FindItem(folderId, propertyPaths, New [And](New IsLessThan(AppointmentPropertyPath.StartTime, view.EndDate), New IsGreaterThan(AppointmentPropertyPath.EndTime, view.StartDate)))
        End Function

        Public Function FindFolder(parentId As FolderId, propertyPaths As IList(Of PropertyPath), traversal As FolderQueryTraversal) As FindFolderResponse
            Dim dirs = Directory.GetDirectories(DirOf(parentId), "*", If(traversal = FolderQueryTraversal.Deep, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            Return New FindFolderResponse With {.Folders = dirs.Select(AddressOf FolderOf).ToList()}
        End Function

        Private Function FolderOf(d As String) As Folder
            Return New Folder With {.FolderId = New FolderId(MailStore.Rel(d)), .ParentId = New FolderId(MailStore.Rel(Path.GetDirectoryName(d))), .DisplayName = Path.GetFileName(d)}
        End Function

        Public Function GetFolder(folderId As FolderId) As Folder
            Dim d = DirOf(folderId)
            If Not Directory.Exists(d) Then Throw New ServiceRequestException("The specified folder could not be found in the store.")
            Return FolderOf(d)
        End Function

        Public Function GetFolder(folderId As String) As Folder
            Return GetFolder(New FolderId(folderId))
        End Function

        Public Function GetItem(itemId As String) As Item
            Return Load(FileOf(itemId))
        End Function

        Public Function GetMessage(itemId As String) As Message
            Return CType(GetItem(itemId), Message)
        End Function

        Public Function GetMeetingMessage(itemId As String) As MeetingMessage
            Return CType(GetItem(itemId), MeetingMessage)
        End Function

        Public Function GetContact(itemId As String) As Contact
            Return CType(GetItem(itemId), Contact)
        End Function

        Public Function UpdateItem(itemId As ItemId, [property] As [Property]) As ItemId
            Return UpdateItem(itemId, New List(Of [Property]) From {[property]})
        End Function

        Public Function UpdateItem(itemId As ItemId, properties As IList(Of [Property])) As ItemId
            Dim file = FileOf(itemId)
            Dim it = Load(file)
            For Each p In properties
                MailStore.SetValue(it, it.Bag, p.PropertyPath.Name, p.Value)
            Next
            Save(it, file)
            Return it.ItemId
        End Function

        Public Sub DeleteItem(itemIds As IList(Of ItemId), deleteType As DeleteType)
            For Each id In itemIds
                MailStore.MoveTo(FileOf(id), DirOf(StandardFolder.DeletedItems))
            Next
        End Sub

        Public Function MoveItem(itemId As ItemId, folderId As FolderId) As ItemId
            Return New ItemId(MailStore.Rel(MailStore.MoveTo(FileOf(itemId), DirOf(folderId))))
        End Function

        ''' <summary>Saves a new item: in the given folder, else messages in Drafts and the rest in their own folder.</summary>
        Public Function CreateItem(item As Item) As ItemId
            Dim f = If(item.GetType() Is GetType(Message), StandardFolder.Drafts, If(TypeOf item Is Appointment, StandardFolder.Calendar, CType([Enum].Parse(GetType(StandardFolder), item.GetType().Name & "s"), StandardFolder)))
            Return CreateItem(item, New StandardFolderId(f)).ItemId
        End Function

        ''' <summary>Saves a new item in the folder. One read as a message (contacts, tasks and notes too) is received when made, from the mailbox's owner unless it names a sender.</summary>
        Public Function CreateItem(item As Item, folderId As FolderId) As CreateItemResponse
            Dim m = TryCast(item, Message)
            If m IsNot Nothing Then m.From = If(m.From, New Mailbox(Box)) : m.ReceivedTime = If(m.ReceivedTime = Nothing, m.CreatedTime, m.ReceivedTime)
            Save(item, MailStore.NewFile(DirOf(folderId)))
            Return New CreateItemResponse With {.ItemId = item.ItemId}
        End Function

        ''' <summary>Saves a reply to a message in Drafts, addressed to its sender (and, for reply-all, its other recipients).</summary>
        Public Function CreateItem(reply As ResponseItem) As ItemId
            Dim original = GetMessage(reply.ReferenceItemId)
            Dim m = Answer(reply, "RE: " & original.Subject, {original.From}, original)
            If TypeOf reply Is ReplyAllItem Then
                m.ToRecipients.AddRange(original.ToRecipients.Where(Function(r) Not String.Equals(r.EmailAddress, Box, StringComparison.OrdinalIgnoreCase)))
                m.CcRecipients.AddRange(original.CcRecipients)
            End If
            Mark(original, If(TypeOf reply Is ReplyAllItem, LastVerbExecuted.ReplyAll, LastVerbExecuted.ReplySender))
            Return CreateItem(m)
        End Function

        ''' <summary>A new message about another; a reply or forward quotes the original under its new text, as Exchange does.</summary>
        Private Function Answer(r As ResponseItem, subject As String, [to] As IEnumerable(Of Mailbox), Optional original As Message = Nothing) As Message
            Dim m As New Message With {.Subject = subject, .Body = If(r.NewBody, New Body(""))}
            If original IsNot Nothing Then m.Body = New Body(m.Body.Text & "<hr><b>From:</b> " & original.From?.ToString() & "<br><b>Sent:</b> " & MailStore.ToText(original.ReceivedTime) &
                "<br><b>To:</b> " & original.DisplayTo & "<br><b>Subject:</b> " & original.Subject & "<br><br>" & original.Body?.Text)
            m.ToRecipients.AddRange([to].Where(Function(a) a IsNot Nothing))
            m.ToRecipients.AddRange(r.ToRecipients)
            m.CcRecipients.AddRange(r.CcRecipients)
            Return m
        End Function

        Private Sub Mark(original As Message, verb As LastVerbExecuted)
            original.LastVerbExecuted = verb
            Save(original, FileOf(original.ItemId))
        End Sub

        Public Sub Forward(forwardItem As ForwardItem)
            Dim original = GetMessage(forwardItem.ReferenceItemId)
            Dim m = Answer(forwardItem, "FW: " & original.Subject, New Mailbox() {}, original)
            m.Files.AddRange(original.Files)
            Send(CreateItem(m))
            Mark(original, LastVerbExecuted.Forward)
        End Sub

        Public Function CreateAttachment(attachment As FileAttachment, parentItemId As ItemId) As AttachmentId
            Dim file = FileOf(parentItemId)
            Dim it = Load(file)
            it.Files.Add(New StoredFile With {.Name = attachment.Name, .ContentId = If(attachment.ContentId, ""), .Data = If(attachment.Content, {})})
            Save(it, file)
            Return New AttachmentId With {.RootItemChangeKey = it.ItemId.ChangeKey}
        End Function

        ''' <summary>The attachment whose id is "item id|number".</summary>
        Public Function GetAttachment(attachmentId As String) As Attachment
            Dim i = attachmentId.LastIndexOf("|"c)
            Dim f = GetItem(attachmentId.Substring(0, i)).Files(CInt(attachmentId.Substring(i + 1)))
            Return New FileAttachment With {.Name = f.Name, .ContentId = f.ContentId, .Content = f.Data}
        End Function

        ''' <summary>Delivers the message into each recipient's Inbox and moves it to the sender's Sent Items.</summary>
        Public Sub Send(itemId As ItemId)
            Dim file = FileOf(itemId)
            Dim m = CType(Load(file), Message)
            Deliver(m)
            m.IsRead = True
            Save(m, MailStore.MoveTo(file, DirOf(StandardFolder.SentItems)))
        End Sub

        Private Sub Deliver(m As Message)
            m.From = If(m.From, New Mailbox(Box))
            m.ReceivedTime = Date.Now
            m.CreatedTime = Date.Now
            m.IsRead = False
            For Each r In m.ToRecipients.Concat(m.CcRecipients)
                MailStore.Write(MailStore.NewFile(Path.Combine(MailStore.OpenMailbox(r.EmailAddress), "Inbox")), m.GetType().Name, m, New Dictionary(Of String, String)(m.Bag, StringComparer.OrdinalIgnoreCase), m.Files)
            Next
        End Sub

        ''' <summary>Puts the requested meeting in the Calendar, answers the organizer and moves the request to Deleted Items.</summary>
        Public Sub AcceptMeetingRequest(acceptItem As AcceptItem)
            Dim req = GetMeetingMessage(acceptItem.ReferenceItemId)
            MailStore.Write(MailStore.NewFile(DirOf(StandardFolder.Calendar)), "Appointment", Nothing, New Dictionary(Of String, String)(req.Bag, StringComparer.OrdinalIgnoreCase), req.Files)
            Respond(acceptItem, req, "Accepted: ")
        End Sub

        Public Sub DeclineMeetingRequest(declineItem As DeclineItem)
            Respond(declineItem, GetMeetingMessage(declineItem.ReferenceItemId), "Declined: ")
        End Sub

        Private Sub Respond(r As ResponseItem, req As MeetingMessage, prefix As String)
            Send(CreateItem(Answer(r, prefix & req.Subject, {req.From})))
            DeleteItem({req.ItemId}, DeleteType.MoveToDeletedItems)
        End Sub
    End Class
End Namespace
