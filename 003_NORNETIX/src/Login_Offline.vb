Imports System.IO

''' <summary>
''' The offline screen, shown when the database cannot be reached: the week plans and the phone
''' list kept as encrypted backup files (Backup_Plans_Tlf, Tlftxt) can still be read.
''' </summary>
Public Class Login_Offline
    Inherits Form
    ''' <summary>
    ''' True while the database is given up; connect_db then makes no attempts.
    ''' </summary>
    Public Shared offline As Boolean = False
    ''' <summary>
    ''' The plan whose backup Planreadbackup shows.
    ''' </summary>
    Public Shared Planbackup As String = ""
    Private WithEvents Planer As New ListBox With {.Left = 10, .Top = 10, .Width = 260, .Height = 200}
    Private WithEvents Telefon As New Button With {.Left = 10, .Top = 220, .Width = 120, .Text = "Telefonliste"}
    Private WithEvents Igen As New Button With {.Left = 150, .Top = 220, .Width = 120, .Text = "Prøv igen"}

    Public Sub New()
        Text = "NorneTix offline"
        ClientSize = New Size(280, 255)
        Controls.AddRange({Planer, Telefon, Igen})
        Opret_Tlf_Planer_lister()
    End Sub

    ''' <summary>
    ''' The backup folder with the newest plan overview: this PC's, or the shared drive's named on
    ''' the overview's first line (folders marked "@Planertxt").
    ''' </summary>
    Public Shared Function Newest_Folder() As String
        Dim lokal As String = DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\"
        If Not File.Exists(lokal & "Planoversigt.txt") Then Return lokal
        Dim faelles As String = File.ReadAllText(lokal & "Planoversigt.txt").Split(";"c)(0).Replace(Chr(255), "@")
        If File.Exists(faelles & "Planoversigt.txt") AndAlso File.GetLastWriteTime(faelles & "Planoversigt.txt") > File.GetLastWriteTime(lokal & "Planoversigt.txt") Then Return faelles
        Return lokal
    End Function

    ''' <summary>
    ''' Lists the plans named in the newest overview, each name ending in ";".
    ''' </summary>
    Public Sub Opret_Tlf_Planer_lister()
        Planer.Items.Clear()
        Dim f As String = Newest_Folder() & "Planoversigt.txt"
        If Not File.Exists(f) Then Exit Sub
        Dim p() As String = File.ReadAllText(f).Replace(vbCrLf, "").Split(";"c)
        For i As Integer = 1 To p.Length - 2
            Planer.Items.Add(p(i))
        Next
    End Sub

    Private Sub Planer_DoubleClick(sender As Object, e As EventArgs) Handles Planer.DoubleClick
        If Planer.SelectedItem Is Nothing Then Exit Sub
        Planbackup = Planer.SelectedItem.ToString
        Planreadbackup.Close()
        Planreadbackup.Show()
    End Sub

    Private Sub Telefon_Click(sender As Object, e As EventArgs) Handles Telefon.Click
        Telefonreadonlytxt.Show()
    End Sub

    Private Sub Igen_Click(sender As Object, e As EventArgs) Handles Igen.Click
        offline = False
        Close()
    End Sub
End Class
