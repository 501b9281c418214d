''' <summary>
''' A CheckedListBox that carries an extra object slot, Tag1, kept in a private field and Nothing
''' until set.
''' </summary>
Public Class MyCheckedListbox
    Inherits System.Windows.Forms.CheckedListBox
    Private thisObj As Object
    Public Property Tag1() As Object
        Get
            Return thisObj
        End Get
        Set(value As Object)
            thisObj = value
        End Set
    End Property

End Class
