''' <summary>
''' Creates a subfolder, named in the mappe box, under the current path of the owning documents
''' window, then brings that window's folder tree up to date and selects the new folder. The
''' Dokumenter property casts Owner, so this dialog must be shown with a Dokumenter window as its
''' owner. The tree is reloaded and located before Fullpath and MappeSti are moved to the new
''' folder, so the lookup still uses the old path.
''' </summary>
Public Class Ny_Mappe
    ''' <summary>
    ''' The documents window (Dokumenter or Link) that opened this dialog.
    ''' </summary>
    Private ReadOnly Property Dokumenter As Dokumenter
        Get
            Return CType(Owner, Dokumenter)
        End Get
    End Property


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The comparison groups as (mappe.Text = "") = False, so this branch runs only for a
        ' non-empty name.
        If mappe.Text = "" = False Then
            Try
                System.IO.Directory.CreateDirectory(Dokumenter.Fullpath.Text & "\" & mappe.Text)
            Catch ex As Exception
                MsgBox(ex.Message.ToString)
                ' Leaves without closing, so the dialog stays open for another try.
                Exit Sub
            End Try
            Dokumenter.LoadFolderTree(Dokumenter.startfolder)
            Dokumenter.Find_folder(Dokumenter.MappeSti.Text)
            Dokumenter.Fullpath.Text = Dokumenter.Fullpath.Text & "\" & mappe.Text
            ' Strips everything up to the last backslash of startfolder. For example, startfolder
            ' "C:\Docs\Root" removes "C:\Docs\", so "C:\Docs\Root\New" becomes "\Root\New\".
            Dokumenter.MappeSti.Text = "\" & Dokumenter.Fullpath.Text.Replace(Dokumenter.startfolder.Substring(0, InStrRev(Dokumenter.startfolder, "\")), "") & "\"
            mappe.Text = ""
            Dokumenter.TREE_Folder_refresh_sti()
            Dokumenter.TREE_Folder.SelectedNode = Dokumenter.GetNode(Dokumenter.Fullpath.Text, Dokumenter.TREE_Folder.Nodes)
            Dokumenter.TREE_Folder.Select()
        End If

        Close()
    End Sub

    Private Sub Ny_Mappe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the dialog just above and left of the mouse pointer.
        Me.Top = MousePosition.Y - 90
        Me.Left = MousePosition.X - 50
    End Sub
End Class
