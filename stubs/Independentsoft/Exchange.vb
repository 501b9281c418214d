' Stand-in for Independentsoft.Exchange, an Exchange Web Services client: only the types and members
' NorneTix calls. The service works on the local mail store (MailStore.vb) instead of an Exchange
' server; its mailbox is the credential's user name. An item's ItemId is its file below the store root.
Imports System.Net

Namespace Independentsoft.Exchange

    Public Enum RequestServerVersion
        Microsoft_Exchange_Server_2007 = 1
        Microsoft_Exchange_Server_2007_SP1
        Microsoft_Exchange_Server_2010
        Microsoft_Exchange_Server_2010_SP1
        Microsoft_Exchange_Server_2010_SP2
        Microsoft_Exchange_Server_2013
        Microsoft_Exchange_Server_2016
    End Enum

    Public Enum StandardFolder
        MailboxRoot
        Inbox
        Drafts
        SentItems
        DeletedItems
        Calendar
        Contacts
        Tasks
        Notes
    End Enum

    Public Enum BodyType
        Html
        Text
    End Enum

    Public Enum DeleteType
        MoveToDeletedItems
    End Enum

    Public Enum LastVerbExecuted
        None = 0
        ReplySender = 102
        ReplyAll = 103
        Forward = 104
    End Enum

    Public Enum FolderQueryTraversal
        Shallow
        Deep
    End Enum

    Public Enum SortDirection
        Ascending
        Descending
    End Enum

    Public Enum ShapeType
        AllProperties
    End Enum

    Public Enum ContainmentMode
        Substring
    End Enum

    Public Enum ContainmentComparison
        Exact
        IgnoreCase
    End Enum

    Public Class ServiceRequestException
        Inherits Exception
        Public Property XmlMessage As String

        Public Sub New(message As String)
            MyBase.New(message)
            XmlMessage = message
        End Sub
    End Class

    Public Class Mailbox
        Private _name As String
        Public Property EmailAddress As String

        Public Sub New()
        End Sub

        Public Sub New(emailAddress As String)
            Me.EmailAddress = emailAddress
        End Sub

        ''' <summary>The display name; the address when none is known.</summary>
        Public Property Name As String
            Get
                Return If(_name, EmailAddress)
            End Get
            Set(value As String)
                _name = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return If(_name Is Nothing, EmailAddress, _name & " <" & EmailAddress & ">")
        End Function

        ''' <summary>Reads "Name &lt;address&gt;" or a bare address.</summary>
        Friend Shared Function Parse(s As String) As Mailbox
            s = s.Trim()
            Dim i = s.IndexOf("<"c)
            If i < 0 Then Return New Mailbox(s)
            Return New Mailbox(s.Substring(i + 1).TrimEnd(">"c).Trim()) With {.Name = s.Substring(0, i).Trim()}
        End Function

        Friend Shared Function List(s As String) As IEnumerable(Of Mailbox)
            Return From a In s.Split(";"c) Where a.Trim() <> "" Select Parse(a)
        End Function
    End Class

    Public Class ItemId
        Public Property Id As String
        Public Property ChangeKey As String

        Public Sub New(id As String)
            Me.Id = id
        End Sub

        Public Overrides Function ToString() As String
            Return Id
        End Function

        Public Shared Widening Operator CType(id As ItemId) As String
            Return id.Id
        End Operator
    End Class

    Public Class FolderId
        Public Property Id As String

        Public Sub New(id As String)
            Me.Id = id
        End Sub

        Public Overrides Function ToString() As String
            Return Id
        End Function

        Public Shared Widening Operator CType(folder As StandardFolder) As FolderId
            Return New StandardFolderId(folder)
        End Operator
    End Class

    ''' <summary>A standard folder of the given mailbox, or of the service's own when none is given.</summary>
    Public Class StandardFolderId
        Inherits FolderId
        Friend ReadOnly Folder As StandardFolder
        Friend ReadOnly Mailbox As Mailbox

        Public Sub New(folder As StandardFolder, Optional mailbox As Mailbox = Nothing)
            MyBase.New(Nothing)
            Me.Folder = folder
            Me.Mailbox = mailbox
        End Sub
    End Class

    Public Class AttachmentId
        Public Property RootItemChangeKey As String
    End Class

    Public Class AttachmentInfo
        Public Property Id As String
        Public Property Name As String
        Public Property ContentId As String
    End Class

    Public MustInherit Class Attachment
        Public Property Name As String
        Public Property ContentId As String
    End Class

    Public Class FileAttachment
        Inherits Attachment
        Public Property Content As Byte()

        Public Sub New()
        End Sub

        Public Sub New(fileName As String)
            Name = Path.GetFileName(fileName)
            Content = File.ReadAllBytes(fileName)
        End Sub
    End Class

    Public Class ItemAttachment
        Inherits Attachment
        Public Property Item As Item
    End Class

    Public Class Body
        Public Property Text As String
        Public Property Type As BodyType

        Public Sub New(text As String, Optional type As BodyType = BodyType.Html)
            Me.Text = text
            Me.Type = type
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class Item
        Friend Bag As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend Files As New List(Of StoredFile)
        Private _id As ItemId

        Public Property Subject As String
        Public Property Body As Body
        Public Property CreatedTime As Date = Date.Now
        Public Property LastModifiedTime As Date
        Public Property LastModifierName As String

        Public Property ItemId As ItemId
            Get
                Return _id
            End Get
            Friend Set(value As ItemId)
                _id = value
            End Set
        End Property

        Public ReadOnly Property ItemClass As String
            Get
                Return If(TypeOf Me Is MeetingMessage, "IPM.Schedule.Meeting.Request", If([GetType]() Is GetType(Message), "IPM.Note", "IPM." & [GetType]().Name))
            End Get
        End Property

        Public ReadOnly Property BodyHtmlText As String
            Get
                Return If(Body Is Nothing OrElse Body.Type <> BodyType.Html, Nothing, Body.Text)
            End Get
        End Property

        Public ReadOnly Property BodyPlainText As String
            Get
                Return If(Body Is Nothing, Nothing, If(Body.Type = BodyType.Html, PlainText(Body.Text), Body.Text))
            End Get
        End Property

        ''' <summary>The body as RTF, which the store does not keep.</summary>
        Public ReadOnly Property BodyRtf As String
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property HasAttachments As Boolean
            Get
                Return Files.Count > 0
            End Get
        End Property

        Public ReadOnly Property Attachments As IList(Of AttachmentInfo)
            Get
                Return Files.Select(Function(f, i) New AttachmentInfo With {.Id = If(_id Is Nothing, "", _id.Id) & "|" & i, .Name = f.Name, .ContentId = f.ContentId}).ToList()
            End Get
        End Property
    End Class

    Public Class Message
        Inherits Item
        Public Property From As Mailbox
        Public ReadOnly Property ToRecipients As New List(Of Mailbox)
        Public ReadOnly Property CcRecipients As New List(Of Mailbox)
        Public Property IsRead As Boolean
        Public Property ReceivedTime As Date
        Public Property LastVerbExecuted As LastVerbExecuted
        Public Property FlagStatus As String
        Public Property HideAttachments As Boolean

        Public ReadOnly Property DisplayTo As String
            Get
                Return String.Join("; ", ToRecipients.Select(Function(m) m.Name))
            End Get
        End Property

        Public ReadOnly Property DisplayCc As String
            Get
                Return String.Join("; ", CcRecipients.Select(Function(m) m.Name))
            End Get
        End Property
    End Class

    Public Class MeetingMessage
        Inherits Message
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Location As String
    End Class

    Public Class Appointment
        Inherits Item
        Public Property StartTime As Date
        Public Property EndTime As Date
        Public Property Location As String
        Public Property IsPrivate As Boolean
        Public Property ReminderIsSet As Boolean
        Public Property ReminderMinutesBeforeStart As Integer
    End Class

    Public Class Contact
        Inherits Message
        Public Property DisplayName As String
        Public Property GivenName As String
        Public Property MiddleName As String
        Public Property Surname As String
        Public Property Nickname As String
        Public Property CompanyName As String
        Public Property Department As String
        Public Property JobTitle As String
        Public Property Profession As String
        Public Property OfficeLocation As String
        Public Property AssistantName As String
        Public Property AssistantPhone As String
        Public Property BusinessAddress As String
        Public Property BusinessAddressCity As String
        Public Property BusinessAddressCountry As String
        Public Property BusinessAddressPostalCode As String
        Public Property BusinessPhone As String
        Public Property CompanyPhone As String
        Public Property HomeAddress As String
        Public Property HomeAddressCity As String
        Public Property HomePhone As String
        Public Property MobilePhone As String
        Public Property PrimaryPhone As String
        Public Property Email1Address As String
        Public Property Email1DisplayName As String
    End Class

    Public Class Task
        Inherits Message
    End Class

    Public Class Note
        Inherits Message
    End Class

    ''' <summary>Reply, reply-all, forward, accept and decline: a new item about an existing one.</summary>
    Public MustInherit Class ResponseItem
        Public ReadOnly Property ReferenceItemId As ItemId
        Public Property NewBody As Body
        Public ReadOnly Property ToRecipients As New List(Of Mailbox)
        Public ReadOnly Property CcRecipients As New List(Of Mailbox)

        Protected Sub New(referenceItemId As ItemId)
            Me.ReferenceItemId = referenceItemId
        End Sub
    End Class

    Public Class ReplyItem
        Inherits ResponseItem
        Public Sub New(referenceItemId As ItemId)
            MyBase.New(referenceItemId)
        End Sub
    End Class

    Public Class ReplyAllItem
        Inherits ResponseItem
        Public Sub New(referenceItemId As ItemId)
            MyBase.New(referenceItemId)
        End Sub
    End Class

    Public Class ForwardItem
        Inherits ResponseItem
        Public Sub New(referenceItemId As ItemId)
            MyBase.New(referenceItemId)
        End Sub
    End Class

    Public Class AcceptItem
        Inherits ResponseItem
        Public Sub New(referenceItemId As ItemId)
            MyBase.New(referenceItemId)
        End Sub
    End Class

    Public Class DeclineItem
        Inherits ResponseItem
        Public Sub New(referenceItemId As ItemId)
            MyBase.New(referenceItemId)
        End Sub
    End Class

    Public NotInheritable Class ItemClass
        Public Const Message As String = "IPM.Note"
    End Class

    Public Class Folder
        Public Property FolderId As FolderId
        Public Property ParentId As FolderId
        Public Property DisplayName As String
    End Class

    Public Class FindItemResponse
        Public Property Items As IList(Of Item) = New List(Of Item)
    End Class

    Public Class FindFolderResponse
        Public Property Folders As IList(Of Folder) = New List(Of Folder)
    End Class

    Public Class CreateItemResponse
        Friend ItemId As ItemId
    End Class

    Public Class CalendarView
        Friend ReadOnly StartDate, EndDate As Date

        Public Sub New(startDate As Date, endDate As Date)
            Me.StartDate = startDate
            Me.EndDate = endDate
        End Sub
    End Class

    Public Class ItemShape
        ''' <summary>
        ''' The shape is discarded in this stub, so every item keeps all its stored properties; the
        ''' library uses it to choose which properties a request returns.
        ''' </summary>
        Public Sub New(shape As ShapeType)
        End Sub
    End Class

    Public Class PropertyOrder
        ''' <summary>
        ''' Both arguments are discarded in this stub, so they sort nothing; the library uses them
        ''' to order the items a search returns.
        ''' </summary>
        Public Sub New(propertyPath As PropertyPath, direction As SortDirection)
        End Sub
    End Class

    ''' <summary>A new value for an item's property, given to UpdateItem.</summary>
    Public Class [Property]
        Friend ReadOnly PropertyPath As PropertyPath
        Friend ReadOnly Value As Object

        Public Sub New(propertyPath As PropertyPath, value As Object)
            Me.PropertyPath = propertyPath
            Me.Value = value
        End Sub
    End Class
End Namespace
