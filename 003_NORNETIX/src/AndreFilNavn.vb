' Renames a file picked in the owner window's grid and keeps its database record in step. On load,
' the selected file name is split at its last dot. The user edits the base name, and the extension
' is held in filtype. On confirm, the extension is put back on and the file is moved on disk. Then
' the matching Dokumenter row is updated, and the owner's list is reloaded with the renamed file
' selected. The disk rename runs first, so a failed move leaves the database untouched.
Imports System.IO

Public Class AndreFilNavn
    ''' <summary>
    ''' The documents window (Dokumenter or Link) that opened this dialog.
    ''' </summary>
    Private ReadOnly Property Dokumenter As Dokumenter
        Get
            ' The dialog must be shown with a Dokumenter window as its owner, because both Load
            ' and the confirm handler read the grid through this cast.
            Return CType(Owner, Dokumenter)
        End Get
    End Property

    ''' <summary>
    ''' Holds the extension without its dot. It is set on load and put back on confirm, and it stays
    ''' empty when the name has no dot.
    ''' </summary>
    Dim filtype As String = ""
    ''' <summary>
    ''' Holds the grid row index captured on load. The confirm handler uses it to read the old file
    ''' name.
    ''' </summary>
    Dim currentrow As Integer = 0
    Private Sub AndreFilNavn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Places the dialog just above and left of the pointer.
        Me.Top = MousePosition.Y - 90
        Me.Left = MousePosition.X - 50

        currentrow = Dokumenter.senderDGV_currentrow
        ' InStrRev gives the 1-based position of the last dot, or 0 if there is none.
        Dim punkt As Integer = InStrRev(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, ".", , CompareMethod.Binary)
        ' Takes everything after the dot. For "rapport.v2.docx" (15 chars, dot at 11),
        ' Substring(11, 15 - 11) gives "docx".
        filtype = If(punkt > 0, Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString.Substring(InStrRev(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, ".", , CompareMethod.Binary), Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString.Length - InStrRev(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, ".", , CompareMethod.Binary)), "")
        ' The base name runs up to the last dot: Substring(0, 10) is "rapport.v2". A name with no
        ' dot is kept whole.
        FilnavnBox.Text = If(punkt > 0, Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString.Substring(0, punkt - 1), Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString)
        NytfilnavnBox.Text = FilnavnBox.Text

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A name with no extension is renamed without one.
        Dim nytfilnavn As String = NytfilnavnBox.Text & If(filtype = "", "", "." & filtype)
        Dim filrename As New FileInfo(Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString)
        Try
            ' The folder path is Sti with the old file name removed, and the new name is added to
            ' it.
            filrename.MoveTo(Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString.Replace(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, "") & nytfilnavn)
        Catch ex As Exception
            ' Stops here so the database is not changed for a file that was not moved.
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Dim objConn As SqlClient.SqlConnection = New SqlClient.SqlConnection
        objConn.ConnectionString = DatoHelper.conn(0)
        objConn.Open()
        Try
        Dim objDs As DataSet = New DataSet
        ' The record is found by its old path, which Sti in the grid still holds.
        Dim strSql As String = "SELECT * FROM Dokumenter where Lnogle = @Lnogle and Placering = @Placering"
        Dim objDa As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(strSql, objConn)
        objDa.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        objDa.SelectCommand.Parameters.AddWithValue("@Placering", Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString)
        objDa.Fill(objDs, "Dok")
        Dim builder As SqlClient.SqlCommandBuilder
        ' The builder supplies the UPDATE command that objDa.Update needs, based on this SELECT.
        builder = New SqlClient.SqlCommandBuilder(objDa)

        Dim filnavn As New FileInfo(Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString.Replace(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, "") & nytfilnavn)
        ' The record is updated only when exactly one row matches. With none or several, the
        ' database is left as it was.
        If objDs.Tables("Dok").Rows.Count = 1 Then
            objDs.Tables("Dok").Rows(0).Item("Navn") = nytfilnavn
            ' The dates are read from the renamed file at its new path.
            objDs.Tables("Dok").Rows(0).Item("Oprettet_dato") = filnavn.CreationTime
            objDs.Tables("Dok").Rows(0).Item("Rettet_dato") = filnavn.LastWriteTime
            objDs.Tables("Dok").Rows(0).Item("Rettet_af") = Plan_funk.Logon_user.Id1

            ' The stored text is read again from the file at its new path.
            objDs.Tables("Dok").Rows(0).Item("Tekst") = Vedhaft_filer.readfil_2_text(Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString.Replace(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, "") & nytfilnavn)
            objDs.Tables("Dok").Rows(0).Item("Placering") = Dokumenter.senderDGV.Rows(Dokumenter.senderDGV_currentrow).Cells("Sti").Value.ToString.Replace(Dokumenter.senderDGV.Rows(currentrow).Cells("Folder").Value.ToString, "") & nytfilnavn
            objDa.Update(objDs, "Dok")
        End If
        Finally
        objConn.Close()
        End Try
        Me.Close()
        ' Reloads the grid for the folder selected in the tree. The loop below then finds the
        ' renamed file by its new name and selects it.
        Dokumenter.Files(Dokumenter.TREE_Folder.SelectedNode.Tag & "\")

        For i = 0 To Dokumenter.senderDGV.Rows.Count - 1
            If Dokumenter.senderDGV.Rows(i).Cells("Folder").Value.ToString = nytfilnavn Then
                Dokumenter.senderDGV.Rows(i).Selected = True
                Dokumenter.senderDGV.CurrentCell = Dokumenter.senderDGV.Rows(i).Cells("Folder")
                Exit Sub
            End If
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Cancels without touching the file or the database.
        Me.Close()
    End Sub
End Class
