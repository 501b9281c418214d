''' <summary>
''' Creates a shortcut file named Linknavn in the owning documents window's current folder, pointing
''' at the Web address. It then inserts a matching row into the Dokumenter table. The owner is cast
''' to Dokumenter, so this dialog needs a Dokumenter window as its owner. The database row is
''' written whenever both fields are filled. The shortcut's Boolean result only decides whether the
''' fields are cleared and the tree is refreshed.
''' </summary>
Public Class Nyt_Link
    ''' <summary>
    ''' The documents window (Dokumenter or Link) that opened this dialog.
    ''' </summary>
    Private ReadOnly Property Dokumenter As Dokumenter
        Get
            Return CType(Owner, Dokumenter)
        End Get
    End Property



   
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Both boxes must be non-empty. Otherwise the dialog just closes.
        If Linknavn.Text = "" = False And Web.Text = "" = False Then
            Dim resu As Boolean = Dokumenter.CreateShortCut(Linknavn.Text, Dokumenter.Fullpath.Text, Web.Text, Application.StartupPath, "myAppExtensions.dll", 1)
            Using objConnection As New SqlClient.SqlConnection
            objConnection.ConnectionString = DatoHelper.conn(0)
            objConnection.Open()
            Dim objAdapter1 As SqlClient.SqlDataAdapter
            Dim objDataSet1 As New DataSet
            Dim strSQL As String
            strSQL = "SELECT TOP 1 * FROM Dokumenter where Lnogle = @Lnogle"
            ' The TOP 1 query mainly supplies the table's columns, so NewRow gets the right shape
            ' and the command builder can derive an INSERT. The fetched row is never changed.
            objAdapter1 = New SqlClient.SqlDataAdapter(strSQL, objConnection)
            objAdapter1.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle & "")
            objAdapter1.Fill(objDataSet1, "Dokumenter")
            Dim objCB As New SqlClient.SqlCommandBuilder(objAdapter1)
            Dim r As DataRow = objDataSet1.Tables("Dokumenter").NewRow()
            r.Item("Navn") = Linknavn.Text
            ' The path is built from the name exactly as typed, so the dates and Filtype come from
            ' whatever file has that name in the current folder.
            Dim fi As New System.IO.FileInfo(Dokumenter.Fullpath.Text & "\" & Linknavn.Text)
            r.Item("Lnogle") = ParameterGrouddata.Lokalnogle
            r.Item("Oprettet_dato") = fi.CreationTime
            r.Item("Oprettet_af") = Plan_funk.Logon_user.Id1
            r.Item("Rettet_dato") = fi.LastWriteTime
            r.Item("Rettet_af") = Plan_funk.Logon_user.Id1
            r.Item("Placering") = Dokumenter.Fullpath.Text & "\" & Linknavn.Text
            r.Item("Filtype") = fi.Extension
            r.Item("Maa_rette") = ""
            r.Item("Maa_rette_grupper") = ""
            objDataSet1.Tables("Dokumenter").Rows.Add(r)
            ' Only the newly added row is pending, so Update sends a single INSERT.
            objAdapter1.Update(objDataSet1, "Dokumenter")
            objConnection.Close()
            End Using

            If resu = True Then
                Linknavn.Text = ""
                Web.Text = ""
                Dokumenter.TREE_Folder_refresh_sti()
            End If
        End If
        ' Closes in every case, filled or not.
        Close()


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Nyt_Link_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the dialog just above and left of the mouse pointer.
        Me.Top = MousePosition.Y - 90
        Me.Left = MousePosition.X - 50
    End Sub
End Class
