' Shows one user's text, chosen by the shared Id1 (which must be set before the form loads), by
' decoding it from Base64 and decrypting it with TripleDES into TextBox1. Button3 unlocks the box
' for editing. Button1 encrypts the text and stores it back, while Button2 closes without saving.
Imports System.Data.SqlClient

Public Class ShowPaaRoerene
    Public Shared Id1 As Integer
    Private Sub ShowPaaRoerene_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load sql data here 
        Dim raw As Byte()
        ' Apostrophes in Lokalnogle are doubled before concatenation. Rows(0) needs at least one
        ' matching row, or this line throws.
        raw = Convert.FromBase64String(CType(connect_db.SQL_con("SELECT top 1 Bruger_a.*, Bruger_planer.* FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Id1 = " & Id1 & "", "Bruger", "ShowPaaRoerene_Load", Nothing, False, True, "", ""), DataSet).Tables("Bruger").Rows(0).Item("PaaroerText").ToString)
        ' Stored text that decodes to no bytes leaves the box blank instead of being decrypted.
        If raw.Count > 0 Then
            TextBox1.Text = TripleDES.Decrypt(raw)
        Else
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Here SQL_con's result holds the DataSet at index 0 and its adapter at index 1, and both
        ' are used for the save below.
        Dim res = connect_db.SQL_con("SELECT top 1 * From Bruger_a  where  Id1 = " & Id1 & "", "Bruger", "", Nothing, True, True, "", "")
        Dim ds3 As DataSet = res(0)
        Dim da3 As SqlDataAdapter = res(1)
        Dim raw As Byte() = TripleDES.Encrypt(TextBox1.Text)
        ds3.Tables("Bruger").Rows(0).Item("PaaroerText") = Convert.ToBase64String(raw)
        connect_db.SQL_SaveDataset(ds3, da3, "Bruger", "ShowPaaRoerene_save", Nothing, True, "", "", "")
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox1.ReadOnly = False
    End Sub
End Class
