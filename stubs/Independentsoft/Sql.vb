' Stand-in for Independentsoft.Webdav.Exchange's query builder (Sql) and its well-known property names
' (Properties): the parts NorneTix uses. A query is run by Resource.Search over a folder of the local
' mail store; in a Where, "And" binds tighter than "Or".
Namespace Independentsoft.Webdav.Exchange.Sql

    Public Enum [Operator]
        Equal
        Greater
        GreatEqual
        GreaterOrEqual
        Less
        LessEqual
        Lesser
        LesserOrEqual
    End Enum

    Public Enum LogicalOperator
        [And]
        [Or]
    End Enum

    Public Enum Order
        Asc
        Desc
    End Enum

    Public Enum Scope
        Children
    End Enum

    ''' <summary>The properties asked for; SearchResult picks them from the found resources.</summary>
    Public Class [Select]
        ''' <summary>
        ''' The property list is dropped in this stub: each found entry keeps all its values, and
        ''' only the list given to SearchResult decides which are read. An Exchange SEARCH returns
        ''' just the properties its SELECT names.
        ''' </summary>
        Public Sub New(properties As PropertyName())
        End Sub
    End Class

    ''' <summary>The folder searched; only the folders and items directly in it are found.</summary>
    Public Class From
        Friend ReadOnly Url As String

        Public Sub New(url As String, Optional scope As Scope = Scope.Children)
            Me.Url = url
        End Sub
    End Class

    Public Class OrderBy
        Friend ReadOnly [Property] As PropertyName
        Friend ReadOnly Order As Order

        Public Sub New([property] As PropertyName, order As Order)
            Me.Property = [property]
            Me.Order = order
        End Sub
    End Class

    Public Class Condition
        Protected ReadOnly Name As PropertyName
        Private ReadOnly Op As [Operator]
        Private ReadOnly Value As Object

        Public Sub New([property] As PropertyName, op As [Operator], value As Object)
            Name = [property]
            Me.Op = op
            Me.Value = value
        End Sub

        Friend Overridable Function Test(e As Entry) As Boolean
            Dim v = e.Raw(Name)
            If v Is Nothing OrElse v.ToString() = "" Then Return False
            Dim c As Integer
            If TypeOf Value Is Date Then
                c = Date.Compare(CDate(v), CDate(Value))
            ElseIf TypeOf Value Is Boolean Then
                c = CBool(v).CompareTo(CBool(Value))
            Else
                c = String.Compare(MailStore.ToText(v), MailStore.ToText(Value), StringComparison.OrdinalIgnoreCase)
            End If
            Select Case Op
                Case [Operator].Equal : Return c = 0
                Case [Operator].Greater : Return c > 0
                Case [Operator].GreatEqual, [Operator].GreaterOrEqual : Return c >= 0
                Case [Operator].Less, [Operator].Lesser : Return c < 0
                Case Else : Return c <= 0
            End Select
        End Function
    End Class

    ''' <summary>Matches when the property holds the text, in any case.</summary>
    Public Class [Like]
        Inherits Condition
        Private ReadOnly Text As String

        Public Sub New([property] As PropertyName, text As String)
            MyBase.New([property], [Operator].Equal, text)
            Me.Text = text
        End Sub

        ''' <summary>
        ''' The text is matched as a plain substring anywhere in the value, with no wildcards. In
        ''' Exchange's SQL LIKE, '%' stands for any text, and a pattern without it must match the
        ''' whole value.
        ''' </summary>
        Friend Overrides Function Test(e As Entry) As Boolean
            Dim v = e.Raw(Name)
            Return v IsNot Nothing AndAlso v.ToString().IndexOf(Text, StringComparison.OrdinalIgnoreCase) >= 0
        End Function
    End Class

    Public Class Where
        Private ReadOnly Parts As New List(Of Object)

        ''' <summary>Adds a Condition, a Like or a LogicalOperator.</summary>
        Public Sub Add(part As Object)
            Parts.Add(part)
        End Sub

        Friend Function Test(e As Entry) As Boolean
            Dim any = False, all = True
            For Each p In Parts
                If TypeOf p Is LogicalOperator Then
                    If CType(p, LogicalOperator) = LogicalOperator.Or Then any = any Or all : all = True
                Else
                    all = all AndAlso CType(p, Condition).Test(e)
                End If
            Next
            Return any Or all
        End Function
    End Class

    Public Class SqlQuery
        Friend ReadOnly From As From
        Friend ReadOnly Where As Where
        Friend ReadOnly OrderBy As OrderBy

        Public Sub New([select] As [Select], from As From, where As Where, Optional orderBy As OrderBy = Nothing)
            Me.From = from
            Me.Where = where
            Me.OrderBy = orderBy
        End Sub
    End Class
End Namespace

Namespace Independentsoft.Webdav.Exchange.Properties

    Public NotInheritable Class ItemProperty
        Public Shared ReadOnly ContentClass As New PropertyName("ContentClass", "DAV:")
        Public Shared ReadOnly IsFolder As New PropertyName("IsFolder", "DAV:")
        Public Shared ReadOnly DisplayName As New PropertyName("DisplayName", "DAV:")
        Public Shared ReadOnly HRef As New PropertyName("HRef", "DAV:")
        Public Shared ReadOnly PermanentUrl As New PropertyName("PermanentUrl", "DAV:")
        Public Shared ReadOnly Subject As New PropertyName("Subject", "urn:schemas:httpmail:")
        Public Shared ReadOnly Body As New PropertyName("Body", "urn:schemas:httpmail:")
        Public Shared ReadOnly Read As New PropertyName("Read", "urn:schemas:httpmail:")
        Public Shared ReadOnly IsPrivate As New PropertyName("IsPrivate", "urn:schemas:httpmail:")
    End Class

    Public NotInheritable Class MessageProperty
        Public Shared ReadOnly DateReceived As New PropertyName("DateReceived", "urn:schemas:httpmail:")
        Public Shared ReadOnly FromName As New PropertyName("FromName", "urn:schemas:httpmail:")
        Public Shared ReadOnly FromEmail As New PropertyName("FromEmail", "urn:schemas:httpmail:")
        Public Shared ReadOnly DisplayTo As New PropertyName("DisplayTo", "urn:schemas:httpmail:")
        Public Shared ReadOnly HasAttachment As New PropertyName("HasAttachment", "urn:schemas:httpmail:")
        Public Shared ReadOnly MessageFlag As New PropertyName("MessageFlag", "urn:schemas:httpmail:")
    End Class

    Public NotInheritable Class AppointmentProperty
        Public Shared ReadOnly StartDate As New PropertyName("StartDate", "urn:schemas:calendar:")
        Public Shared ReadOnly EndDate As New PropertyName("EndDate", "urn:schemas:calendar:")
        Public Shared ReadOnly Location As New PropertyName("Location", "urn:schemas:calendar:")
        Public Shared ReadOnly ReminderSet As New PropertyName("ReminderSet", "urn:schemas:calendar:")
        Public Shared ReadOnly ReminderOffset As New PropertyName("ReminderOffset", "urn:schemas:calendar:")
        Public Shared ReadOnly ResponseStatus As New PropertyName("ResponseStatus", "urn:schemas:calendar:")
        Public Shared ReadOnly SenderName As New PropertyName("SenderName", "urn:schemas:calendar:")
    End Class

    Public NotInheritable Class ContactProperty
        Public Shared ReadOnly FriendlyName As New PropertyName("FriendlyName", "urn:schemas:contacts:")
        Public Shared ReadOnly TelephoneNumber As New PropertyName("TelephoneNumber", "urn:schemas:contacts:")
        Public Shared ReadOnly Organization As New PropertyName("Organization", "urn:schemas:contacts:")
        Public Shared ReadOnly Office As New PropertyName("Office", "urn:schemas:contacts:")
        Public Shared ReadOnly Title As New PropertyName("Title", "urn:schemas:contacts:")
        Public Shared ReadOnly Department As New PropertyName("Department", "urn:schemas:contacts:")
        Public Shared ReadOnly Email1EmailAddress As New PropertyName("Email1EmailAddress", "urn:schemas:contacts:")
    End Class
End Namespace
