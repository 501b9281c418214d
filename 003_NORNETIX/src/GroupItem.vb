''' <summary>
''' An item of the program's list and combo boxes: FullName is shown (DisplayMember), ShortName
''' is the value (ValueMember). The constructor takes FullName before ShortName.
''' </summary>
Public Class GroupItem
    Public Property FullName As String
    Public Property ShortName As String

    Public Sub New(FullName As String, ShortName As String)
        Me.FullName = FullName
        Me.ShortName = ShortName
    End Sub
End Class
