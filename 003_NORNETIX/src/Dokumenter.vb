Imports System.IO

''' <summary>
''' The department's document folders (Dokument_Folder): the folder tree, the files of the chosen
''' folder (Folder the name, Sti the full path) and the dialogs for a new folder, a new link and
''' renaming. MappeSti is the chosen folder below startfolder's parent, as "\a\b\".
''' </summary>
Public Class Dokumenter
    Inherits Form
    Public TREE_Folder As New TreeView With {.Dock = DockStyle.Left, .Width = 250, .HideSelection = False}
    Public senderDGV As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Public Fullpath As New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}
    Public MappeSti As New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}
    Public senderDGV_currentrow As Integer
    Public startfolder As String = ""
    Private ReadOnly Knapper As New ToolStrip

    Public Sub New()
        Text = "Dokumenter"
        ClientSize = New Size(900, 500)
        senderDGV.Columns.Add("Folder", "Navn")
        senderDGV.Columns.Add("Sti", "Sti")
        senderDGV.Columns.Add("Dato", "Ændret")
        senderDGV.Columns("Folder").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Knapper.Items.Add("Ny mappe", Nothing, Sub() Ny_Mappe.ShowDialog(Me))
        Knapper.Items.Add("Nyt link", Nothing, Sub() Nyt_Link.ShowDialog(Me))
        Knapper.Items.Add("Omdøb", Nothing, Sub() If senderDGV.Rows.Count > 0 Then AndreFilNavn.ShowDialog(Me))
        Controls.AddRange({senderDGV, TREE_Folder, MappeSti, Fullpath, Knapper})
        AddHandler TREE_Folder.AfterSelect, Sub() TREE_Folder_refresh_sti()
        AddHandler senderDGV.CellClick, Sub(s As Object, e As DataGridViewCellEventArgs) senderDGV_currentrow = Math.Max(e.RowIndex, 0)
        AddHandler senderDGV.CellDoubleClick, Sub(s As Object, e As DataGridViewCellEventArgs) If e.RowIndex >= 0 Then Process.Start(senderDGV.Rows(e.RowIndex).Cells("Sti").Value.ToString)
    End Sub

    Private Sub Dokumenter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        startfolder = Dokument_Folder.TrimEnd("\"c)
        LoadFolderTree(startfolder)
        If TREE_Folder.Nodes.Count > 0 Then TREE_Folder.SelectedNode = TREE_Folder.Nodes(0)
    End Sub

    Private Function Mappe(sti As String) As TreeNode
        Dim n As New TreeNode(Path.GetFileName(sti)) With {.Tag = sti}
        For Each d As String In Directory.GetDirectories(sti)
            n.Nodes.Add(Mappe(d))
        Next
        Return n
    End Function

    Public Sub LoadFolderTree(folder As String)
        TREE_Folder.Nodes.Clear()
        If Directory.Exists(folder) Then TREE_Folder.Nodes.Add(Mappe(folder))
    End Sub

    ''' <summary>
    ''' The node whose folder is sti, searched through nodes and their children, or Nothing.
    ''' </summary>
    Public Function GetNode(sti As String, nodes As TreeNodeCollection) As TreeNode
        For Each n As TreeNode In nodes
            If n.Tag.ToString = sti Then Return n
            Dim f As TreeNode = GetNode(sti, n.Nodes)
            If f IsNot Nothing Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the folder given as MappeSti is written.
    ''' </summary>
    Public Sub Find_folder(sti As String)
        TREE_Folder.SelectedNode = GetNode(startfolder.Substring(0, InStrRev(startfolder, "\")) & sti.Trim("\"c), TREE_Folder.Nodes)
    End Sub

    ''' <summary>
    ''' Shows the chosen folder's path and files.
    ''' </summary>
    Public Sub TREE_Folder_refresh_sti()
        If TREE_Folder.SelectedNode Is Nothing Then Exit Sub
        Fullpath.Text = TREE_Folder.SelectedNode.Tag.ToString
        MappeSti.Text = "\" & Fullpath.Text.Replace(startfolder.Substring(0, InStrRev(startfolder, "\")), "") & "\"
        Files(Fullpath.Text & "\")
    End Sub

    Public Sub Files(folder As String)
        senderDGV.Rows.Clear()
        If Not Directory.Exists(folder) Then Exit Sub
        For Each f As String In Directory.GetFiles(folder)
            senderDGV.Rows.Add(Path.GetFileName(f), f, File.GetLastWriteTime(f))
        Next
        senderDGV_currentrow = 0
    End Sub

    ''' <summary>
    ''' Writes an internet shortcut named Navn in folder to url, with the icon number IconNr of
    ''' IconFil in IconMappe. Returns whether it was written.
    ''' </summary>
    Public Function CreateShortCut(Navn As String, folder As String, url As String, IconMappe As String, IconFil As String, IconNr As Integer) As Boolean
        Try
            File.WriteAllText(folder & "\" & Navn, "[InternetShortcut]" & vbCrLf & "URL=" & url & vbCrLf & "IconFile=" & IconMappe & "\" & IconFil & vbCrLf & "IconIndex=" & IconNr & vbCrLf)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>
''' The document window of departments whose Dokument_Version is not "1".
''' </summary>
Public Class Link
    Inherits Dokumenter
End Class
