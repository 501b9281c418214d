''' <summary>
''' The print options asked before a grid is printed: title, all rows or the selected ones,
''' fitting to the page's width and which columns. The Shared fields are the days (1 printed,
''' 0 not) and font size chosen in the Printplan forms.
''' </summary>
Public Class PrintOptions_new
    Inherits Form
    Public Shared mandag, tirsdag, onsdag, torsdag, fredag, lørdag, søndag, Fontstr As Integer
    Private ReadOnly Titel As New TextBox With {.Left = 10, .Top = 10, .Width = 280}
    Private ReadOnly Alle As New CheckBox With {.Left = 10, .Top = 40, .Width = 280, .Text = "Udskriv alle rækker", .Checked = True}
    Private ReadOnly Tilpas As New CheckBox With {.Left = 10, .Top = 65, .Width = 280, .Text = "Tilpas til sidens bredde", .Checked = True}
    Private ReadOnly Kolonner As New CheckedListBox With {.Left = 10, .Top = 95, .Width = 280, .Height = 150, .CheckOnClick = True}
    Private ReadOnly OK As New Button With {.Left = 10, .Top = 255, .Text = "OK", .DialogResult = DialogResult.OK}
    Private ReadOnly Annuller As New Button With {.Left = 100, .Top = 255, .Text = "Annuller", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Udskriv"
        ClientSize = New Size(300, 290)
        Controls.AddRange({Titel, Alle, Tilpas, Kolonner, OK, Annuller})
        AcceptButton = OK
        CancelButton = Annuller
    End Sub

    Public Sub New(AvailableColumns As List(Of String))
        Me.New()
        For Each k As String In AvailableColumns
            Kolonner.Items.Add(k, True)
        Next
    End Sub

    Public ReadOnly Property PrintTitle As String
        Get
            Return Titel.Text
        End Get
    End Property

    Public ReadOnly Property PrintAllRows As Boolean
        Get
            Return Alle.Checked
        End Get
    End Property

    Public ReadOnly Property FitToPageWidth As Boolean
        Get
            Return Tilpas.Checked
        End Get
    End Property

    Public Function GetSelectedColumns() As List(Of String)
        Return Kolonner.CheckedItems.Cast(Of String).ToList()
    End Function
End Class

''' <summary>
''' The same options for the month plans and the read-only plans.
''' </summary>
Public Class PrintOptions_Maaned_new
    Inherits PrintOptions_new
    Public Sub New(AvailableColumns As List(Of String))
        MyBase.New(AvailableColumns)
    End Sub
End Class

Public Class PrintOptionsread1_new
    Inherits PrintOptions_new
End Class

Public Class PrintOptionsread2_new
    Inherits PrintOptions_new
End Class

Public Class PrintOptionsreadbackup
    Inherits PrintOptions_new
End Class

''' <summary>
''' The read-only plans and the shift notes print as PrintDGV_new does.
''' </summary>
Public Class PrintDGVread1_new
    Inherits PrintDGV_new
End Class

Public Class PrintDGVread2_new
    Inherits PrintDGV_new
End Class

Public Class PrintDGVreadbackup
    Inherits PrintDGV_new
End Class

Public Class PrintDGVVagtsedler
    Inherits PrintDGV_new
End Class

Public Class PrintDGVVagtsedlerenkelt
    Inherits PrintDGV_new
End Class
