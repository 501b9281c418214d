' Builds a semicolon-separated phone and emergency list from several database queries and writes
' it as tlf.org. SkrivTlftxt drives the process: SkrivTlfOrg writes the text, the file's bytes are
' stored in the first Admin_afd row for the local key, and Create_txtbin_from_txtorg encrypts the
' text into tlf.bin and deletes tlf.org. create_txtorg_from_txtbin reverses the last step into a
' fixed folder. MainFolder is joined directly to file names, so it must end with a path separator.
Imports System.Data.SqlClient

Module Tlftxt

    Public Sub SkrivTlftxt(MainFolder As String)
        Dim con As New SqlConnection
        Try

            Dim Ds As New DataSet
            Dim Da As SqlDataAdapter
            Dim Sqlq As String
            IO.Directory.CreateDirectory(MainFolder)
            ' The folder must exist before SkrivTlfOrg writes tlf.org into it.
            SkrivTlfOrg(MainFolder)

            con.ConnectionString = DatoHelper.conn(0)
            con.Open()
            ' TOP 1 means only one row is updated. If no row matches the local key, Rows(0) below
            ' throws and the Catch takes over.
            Sqlq = "Select TOP 1 Id1, Tlfbinary, TlfbinaryDato  from Admin_afd where Lnogle = @Lnogle"
            Da = New SqlDataAdapter(Sqlq, con)
            Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
            Da.Fill(Ds, "Tlf")
            ' The builder derives the UPDATE command that Da.Update needs from this select.
            ' Without it, Update has no command to write the changed row.
            Dim Cb As New SqlCommandBuilder(Da)
            Da.MissingSchemaAction = MissingSchemaAction.AddWithKey

            Dim fs As New System.IO.FileStream(MainFolder & "tlf.org", System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read)

            ' VB array bounds are upper indexes, so Length - 1 gives exactly Length bytes. An
            ' empty file gives Dim binaryData(-1), which is a zero-length array.
            Dim binaryData(fs.Length - 1) As Byte
            fs.Read(binaryData, 0, fs.Length)
            fs.Close()
            Ds.Tables("Tlf").Rows(0)("Tlfbinary") = binaryData
            ' Hour and minute are not zero-padded, so 09:05 is stored as "9:5" after the short
            ' date. SkrivTlfOrg writes its header the same way.
            Ds.Tables("Tlf").Rows(0)("TlfbinaryDato") = DateTime.Now.Date.ToShortDateString & " " & DateTime.Now.Hour & ":" & DateTime.Now.Minute

            ' Writes the changed Tlfbinary and TlfbinaryDato values back through the builder's
            ' UPDATE.
            Da.Update(Ds, "Tlf")

            con.Close()
            ' This must run after the bytes are read above, because it deletes tlf.org once
            ' tlf.bin is written.
            Create_txtbin_from_txtorg(MainFolder)
            ' Beside the phone list the plans' overview and their weeks are kept for the offline
            ' window (Login_Offline, Planreadbackup).
            SkrivoverHtml(datotodate(Today))
            Backup_Plans_Tlf.Backup_Plans(MainFolder)

        Catch ex As Exception
            ' Any failure, such as a connection error, a missing Admin_afd row or an encryption
            ' error, ends up here. The plain tlf.org is removed and the exception is not passed to
            ' the caller. Steps that already finished, such as a written tlf.bin, are not undone.
            con.Close()
            If IO.File.Exists(MainFolder & "tlf.org") = True Then
                Try
                    IO.File.Delete(MainFolder & "tlf.org")
                Catch ex2 As Exception

                End Try

            End If

        End Try
    End Sub

    ''' <summary>
    ''' Writes a header line, then six sections. Each line starts with a section tag, and its fields
    ''' are separated and terminated by ';'. Any ';' inside a value is replaced with ':' so readers
    ''' can split on ';'. The function returns "ok" only when nothing throws; otherwise the
    ''' exception propagates after the Finally block.
    ''' </summary>
    Public Function SkrivTlfOrg(dir As String)

        Dim Da As SqlDataAdapter
        Dim Sqlq As String
        Dim con As New SqlConnection
        Dim DS As New DataSet

        con.ConnectionString = DatoHelper.conn(0)

        Dim sw As IO.StreamWriter = Nothing
        Try
        con.Open()

        sw = New IO.StreamWriter(dir & "tlf.org")
        sw.WriteLine("Opdatere: " & DateTime.Now.Date.ToShortDateString & " " & DateTime.Now.Hour & ":" & DateTime.Now.Minute & "<br>")

        Dim I As Integer
        Dim Transport As String
        Dim Transportkode As String

        ' Rows whose Lokal is exactly the Chr(160) character are excluded. That character is
        ' concatenated into the SQL text, while the key is passed as a parameter.
        Sqlq = "SELECT Navn,Lokal FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Lokal <> '" & Chr(160) & "'  and Aktive = 1 order by Navn"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")

        While I < DS.Tables("Bruger").Rows.Count
            sw.WriteLine("Lokalnr;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Lokal").ToString.Replace(";", ":") & ";")
            I = I + 1
        End While
        ' Reset drops the "Bruger" table, so the next Fill builds a fresh table with that query's
        ' columns instead of merging rows and columns into the old one.
        DS.Reset()

        ' This join is on Fatherid, whereas the other user queries join on UserID.
        Sqlq = "SELECT Navn,Tlf,Tlfmob FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = Fatherid  where Lnogle = @Lnogle and Aktive = 1 order by Navn"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")
        I = 0
        While I < DS.Tables("Bruger").Rows.Count
            ' When TopInst is "8S", personal numbers are masked as "####", but names are still
            ' listed.
            If ParameterGrouddata.TopInst = "8S" Then
                sw.WriteLine("personlig;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & "####" & ";" & "####" & ";")

            Else
                sw.WriteLine("personlig;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlf").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlfmob").ToString.Replace(";", ":") & ";")

            End If

            I = I + 1
        End While
        DS.Reset()


        ' SELECT * relies on the Tlf table having Navn, Tlf and Sogeord columns. A missing column
        ' throws while the line is being built.
        Sqlq = "SELECT * FROM Tlf where Lnogle = @Lnogle order by Navn"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")
        I = 0
        While I < DS.Tables("Bruger").Rows.Count
            sw.WriteLine("Telefonbog;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlf").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Sogeord").ToString.Replace(";", ":") & ";")
            I = I + 1
        End While
        DS.Reset()


        Sqlq = "SELECT Transport,Navn,Tlf,Tlfmob FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Aktive = 1 and Ledelsen = 'Ja' and beredskabsplan = 'ja'   order by transport"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")
        I = 0



        While I < DS.Tables("Bruger").Rows.Count
            ' The last two characters of Transport become the minute-like part, padded to two
            ' digits when shorter. Examples: "1234" gives "34", "5" gives "05", and an empty value
            ' gives "0".
            Transport = DS.Tables("Bruger").Rows(I)("Transport").ToString

            If Transport.Length > 1 Then
                Transport = Transport.Substring(Transport.Length - 2, 2)
            Else
                Transport = "0" & Transport
            End If
            ' Everything before the last two characters becomes the code, and values of two
            ' characters or fewer give 0. The line therefore ends with "12:34" for "1234", "0:05"
            ' for "5", "0:45" for "45" and "0:0" for an empty value.
            Transportkode = DS.Tables("Bruger").Rows(I)("Transport").ToString
            If Transportkode.Length > 2 Then
                Transportkode = Transportkode.Substring(0, Transportkode.Length - 2)

            Else
                Transportkode = 0
            End If

            sw.WriteLine("Katastrofeplan_ledelse;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlf").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlfmob").ToString.Replace(";", ":") & ";" & Transportkode & ":" & Transport & ";")
            I = I + 1
        End While
        DS.Reset()

        ' This uses the same split as the management section, but selects Bet = 3 rows for the
        ' Katastrofeplan_lager section.
        Sqlq = "SELECT Tlfmob,Navn,Tlf,Transport FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Bet = 3 and Aktive = 1 and beredskabsplan = 'ja'   order by transport"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")
        I = 0


        While I < DS.Tables("Bruger").Rows.Count
            Transport = DS.Tables("Bruger").Rows(I)("Transport").ToString

            If Transport.Length > 1 Then
                Transport = Transport.Substring(Transport.Length - 2, 2)
            Else
                Transport = "0" & Transport
            End If
            Transportkode = DS.Tables("Bruger").Rows(I)("Transport").ToString
            If Transportkode.Length > 2 Then
                Transportkode = Transportkode.Substring(0, Transportkode.Length - 2)
            Else
                Transportkode = 0
            End If

            sw.WriteLine("Katastrofeplan_lager;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlf").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlfmob").ToString.Replace(";", ":") & ";" & Transportkode & ":" & Transport & ";")

            I = I + 1
        End While
        DS.Reset()


        ' This selects Bet = 1 rows for the Katastrofeplan_pleje section and uses the same
        ' Transport split.
        Sqlq = "SELECT Tlfmob,Navn,Tlf,Transport FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = @Lnogle and Bet = 1 and Aktive = 1 and beredskabsplan = 'ja' order by transport"
        Da = New SqlDataAdapter(Sqlq, con)
        Da.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
        Da.Fill(DS, "Bruger")
        I = 0
        While I < DS.Tables("Bruger").Rows.Count
            Transport = DS.Tables("Bruger").Rows(I)("Transport").ToString
            If Transport.Length > 1 Then
                Transport = Transport.Substring(Transport.Length - 2, 2)
            Else
                Transport = "0" & Transport
            End If
            Transportkode = DS.Tables("Bruger").Rows(I)("Transport").ToString
            If Transportkode.Length > 2 Then

                Transportkode = Transportkode.Substring(0, Transportkode.Length - 2)
            Else
                Transportkode = 0

            End If
            sw.WriteLine("Katastrofeplan_pleje;" & DS.Tables("Bruger").Rows(I)("Navn").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlf").ToString.Replace(";", ":") & ";" & DS.Tables("Bruger").Rows(I)("Tlfmob").ToString.Replace(";", ":") & ";" & Transportkode & ":" & Transport & ";")

            I = I + 1
        End While


        Finally
            ' Closing the writer here flushes whatever was written even when a query fails. The
            ' partial tlf.org is left for SkrivTlftxt's Catch to delete.
            If sw IsNot Nothing Then sw.Close()
            con.Close()
        End Try


        Return "ok"
    End Function

    ''' <summary>
    ''' Reads all of tlf.org, encrypts it with TripleDES.Encrypt, writes or overwrites tlf.bin, and
    ''' then deletes the plain file. It has no error handling, so a missing tlf.org or a write
    ''' failure propagates to the caller.
    ''' </summary>
    Public Sub Create_txtbin_from_txtorg(MainFolder As String)

        Dim stfil As String
        stfil = MainFolder & "tlf.org"

        Dim sr As New IO.StreamReader(stfil)
        Dim txtstr As String


        txtstr = sr.ReadToEnd()

        sr.Close()

        Dim temp As Byte()


        temp = TripleDES.Encrypt(txtstr)


        Dim fs As New System.IO.FileStream(MainFolder & "tlf.bin", IO.FileMode.Create)

        fs.Write(temp, 0, temp.Length)

        fs.Close()

        If IO.File.Exists(MainFolder & "tlf.org") Then

            IO.File.Delete(MainFolder & "tlf.org")

        End If

    End Sub


    ''' <summary>
    ''' Decrypts tlf.bin from MainFolder but writes tlf.org under the fixed HOStemp\Planertxt path
    ''' from DatoHelper.DrevC, not back into MainFolder.
    ''' </summary>
    Public Sub create_txtorg_from_txtbin(MainFolder As String)
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim txtd As String
            Dim fi As New System.IO.FileInfo(MainFolder & "tlf.bin")

            fs = fi.OpenRead()
            Dim filelength As Long
            filelength = fs.Length
            ' An empty tlf.bin is skipped, so no tlf.org is written for it.
            If filelength > 0 Then
                Dim bindata(filelength - 1) As Byte
                fs.Read(bindata, 0, filelength)
                fs.Close()

                txtd = TripleDES.Decrypt(bindata)

                Dim sw As New IO.StreamWriter(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\tlf.org")
                sw.Write(txtd)
                sw.Close()
            End If

        Catch ex As Exception

        Finally
            ' The stream may already be closed on the success path. Closing a FileStream again is
            ' allowed, so this only matters when an exception left it open.
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Sub

End Module
