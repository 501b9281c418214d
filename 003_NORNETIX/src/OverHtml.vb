' Writes the site's front plans to a local text file, one name per line after a header line, then
' reads that file back and stores its bytes in the site's Admin_afd OversigtPlan. Any failure is
' swallowed, with a message shown only to users whose name starts with "admin".
Imports System.Data.SqlClient
Imports System.IO
Module OverHtml

Public Function SkrivoverHtml(ByVal dat As String)

    Try

        Dim ds As DataSet
        ds = New DataSet
        Dim dsplan As DataSet = New DataSet

        dsplan = connect_db.SQL_con("Select Navn, Front from [Plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Front = 'ja'", "Plan", "SkrivoverHtml", Nothing, False, False, "", "")
        Dim rowIndex As Integer

        ' An old file is deleted first so the new list replaces it completely.
        If System.IO.File.Exists(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\Planoversigt.txt") = True Then
            System.IO.File.Delete(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\Planoversigt.txt")
        End If
        ' Lines end in CR LF as on Windows, which the readers take out (Backup_Plans, Login_Offline).
        Dim myfile As New System.IO.StreamWriter(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\Planoversigt.txt") With {.NewLine = vbCrLf}
        ' The header is the attachment folder without a trailing backslash, Chr(255), then
        ' "Planertxt\;"; each plan name that follows ends in ";".
        myfile.WriteLine(ParameterGrouddata.Encrypted_vedhaftninger_placering.TrimEnd("\") & Chr(255) & "Planertxt\;")
        Do While rowIndex < dsplan.Tables("Plan").Rows.Count

            myfile.WriteLine(dsplan.Tables("Plan").Rows(rowIndex)("Navn").ToString & ";")
            rowIndex = rowIndex + 1
        Loop

        myfile.Close()


        Dim cmd As Object() = connect_db.SQL_con("Select TOP 1 OversigtPlan,Id1 from Admin_afd where Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Admin", "SkrivoverHtml", Nothing, True, False, "", "")
        ds = cmd(0)
        Dim adapter As SqlClient.SqlDataAdapter = cmd(1)
        adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' The file just written is read in full into a buffer sized to its length.
        Dim stream As New System.IO.FileStream(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\Planoversigt.txt", FileMode.OpenOrCreate, FileAccess.Read)
        Dim filedata(stream.Length - 1) As Byte

        stream.Read(filedata, 0, stream.Length)
        stream.Close()
        ds.Tables("Admin").Rows(0)("OversigtPlan") = filedata
        connect_db.SQL_SaveDataset(ds, adapter, "Admin", "SkrivoverHtml", Nothing, True, "", "", "")
        ds.Reset()

    Catch
        If DatoHelper.Id1toNavn(Logon_user.Id1).ToString.ToLower.IndexOf("admin") = 0 Then
            MsgBox("Error: Kunne ikke gemme kopi af Plan oversigten (på lokal computer) - Kontakt superbruger")
        End If

    End Try
    ' "g" is returned whether or not the save succeeded.
    Return "g"
End Function

End Module
