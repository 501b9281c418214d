' Copies plan data from the database into files in a folder. Make_OversigPlan writes the
' OversigtPlan bytes of the Admin_afd row matching Lokalnogle to Planoversigt.txt. Backup_Plans
' reads that file back as a list of plan names separated by semicolons. For each name found in
' [Plan], it writes up to three files holding the Ugeplan text for this week's Monday and the next
' two Mondays, each passed through TripleDES.EncryptAES. It then deletes every other file in the
' folder and calls Login_Offline.Opret_Tlf_Planer_lister. Both methods join MainFolder directly to
' file names, so it must end with a path separator, and any exception ends either method without
' being reported.
Imports System.Data.SqlClient
Imports System.IO
Public Class Backup_Plans_Tlf
    Public Shared Sub Make_OversigPlan(MainFolder As String)
        Dim Cn As SqlConnection = New SqlConnection
        Try

            Cn.ConnectionString = conn(0)
            Cn.Open()
            Dim ds As DataSet = New DataSet
            Dim da As SqlDataAdapter
            Dim sql As String
            ds.Reset()

            sql = "Select TOP 1 Id1, OversigtPlan from Admin_afd where Lnogle = @Lnogle "

            da = New SqlDataAdapter(sql, Cn)
            ' Concatenating with "" turns a Nothing Lokalnogle into an empty string, so the
            ' parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@Lnogle", Lokalnogle & "")
            da.Fill(ds, "Admin")


            ' When no row matches, or OversigtPlan is null, no file is written and any existing
            ' Planoversigt.txt stays as it is.
            If ds.Tables("Admin").Rows.Count > 0 Then
                If ds.Tables("Admin").Rows(0).Item("OversigtPlan") IsNot DBNull.Value Then
                    Dim filecontent_master As Byte()
                    Dim fs As FileStream

                    filecontent_master = ds.Tables("Admin").Rows(0).Item("OversigtPlan")

                    ' UBound gives the last index, not the length, so +1 is added when writing; a
                    ' 10-byte array gives 9 here and all 10 bytes are written.
                    Dim ubound_master As Long = UBound(filecontent_master)
                    ' CreateDirectory does nothing when the folder already exists.
                    Directory.CreateDirectory(MainFolder)

                    ' Deleting first is needed because OpenOrCreate writes over an existing file
                    ' in place, which would leave the tail of a longer old file behind the new
                    ' bytes.
                    If IO.File.Exists(MainFolder & "Planoversigt.txt") Then
                        IO.File.Delete(MainFolder & "Planoversigt.txt")
                    End If

                    fs = New FileStream(MainFolder & "Planoversigt.txt", FileMode.OpenOrCreate, FileAccess.Write)

                    fs.Write(filecontent_master, 0, ubound_master + 1)
                    fs.Close()
                End If
                ds.Reset()
                Cn.Close()
            End If


        Catch ex As Exception

        Finally
            ' Runs on every path, including after the Close inside the Try; closing an already
            ' closed SqlConnection does nothing.
            Cn.Close()
        End Try

    End Sub

    Public Shared Sub Backup_Plans(MainFolder As String)

        ' Holds the names of the files to keep, each wrapped in Chr(255), so the check near the
        ' end matches whole names only. Planoversigt.txt and tlf.bin are listed from the start so
        ' the cleanup never deletes them.
        Dim Filer As String = Chr(255) & "Planoversigt.txt" & Chr(255) & "tlf.bin" & Chr(255)
        Try

            If IO.File.Exists(MainFolder & "Planoversigt.txt") Then
                Dim sr As IO.StreamReader = New IO.StreamReader(MainFolder & "Planoversigt.txt")
                Dim content As String = ""
                content = sr.ReadToEnd
                sr.Close()
                ' InStr is 1-based, so Substring(0, sep - 1) takes the text before the first
                ' semicolon; that text is never treated as a plan name. With no semicolon, sep is
                ' 0 and Substring throws, so nothing is written or deleted.
                Dim sep As Integer = InStr(content, ";")
                Dim pro As String = content.Substring(0, sep - 1)
                Dim PlanNvn As String = ""
                ' Sunday is 0 in DayOfWeek and is mapped to 7, so the week runs from Monday; on a
                ' Wednesday tdk is 3 and AddDays(-2) gives that Monday.
                Dim tdk As Integer = CInt(Date.Now.DayOfWeek)
                If tdk = 0 Then tdk = 7
                Dim mandagdenne As Date = Date.Now.AddDays(-tdk + 1)
                Dim mandagnaeste As Date = mandagdenne.AddDays(7)
                Dim mandagnaesten As Date = mandagnaeste.AddDays(7)
                ' Drops the leading entry and its semicolon, then removes line breaks, so names
                ' split across lines are joined.
                content = content.Substring(sep, content.Length - sep).Replace(vbCrLf, "")

                Dim DSplan As DataSet = New DataSet
                Dim DSplantext As DataSet = New DataSet

                ' Each pass takes the text up to the next semicolon as a plan name; "A;B;" yields
                ' A, then B, and any text after the last semicolon is ignored.
                While InStr(content, ";") > 0
                    sep = InStr(content, ";")
                    PlanNvn = content.Substring(0, sep - 1)

                    content = content.Substring(sep, content.Length - sep)

                    Dim planid As String = ""


                    DSplan.Reset()

                    ' Apostrophes are doubled so that names containing them stay inside the SQL
                    ' string literal. Only the first matching id is used.
                    DSplan = SQL_con("select id from [Plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Navn = '" & Replace(PlanNvn, "'", "''") & "'", "Plan", "HentBackupPlan_Tick", Nothing, False, False, "", "")

                    If DSplan.Tables("Plan").Rows.Count > 0 Then


                        DSplantext.Reset()

                        ' This block and the two below differ only in the Monday used. The file
                        ' name is the plan name with "?" removed, æ, ø and å replaced and spaces
                        ' trimmed, plus "_" and the short date with "/" changed to "-"; "Kø?"
                        ' becomes "Ko_" followed by the date.
                        DSplantext = SQL_con("select TOP 1 Dato, Ugeplantxt from Ugeplan where Dato = " & datotodate(mandagdenne) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & DSplan.Tables("Plan").Rows(0).Item("id").ToString, "Plantxt", "plantxt uge 1 HentBackupPlan_Tick", Nothing, False, True, "", "")
                        If DSplantext.Tables("Plantxt").Rows.Count > 0 Then

                            If IO.File.Exists(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagdenne.ToShortDateString.Replace("/", "-") & ".txt") Then
                                IO.File.Delete(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagdenne.ToShortDateString.Replace("/", "-") & ".txt")
                            End If
                            Dim sw As IO.StreamWriter = New IO.StreamWriter(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagdenne.ToShortDateString.Replace("/", "-") & ".txt")
                            sw.Write(TripleDES.EncryptAES(DSplantext.Tables("Plantxt").Rows(0).Item("Ugeplantxt").ToString))
                            ' Only weeks that have a row are added here. An older file for a week
                            ' with no row is therefore deleted by the cleanup below.
                            Filer = Filer + PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagdenne.ToShortDateString.Replace("/", "-") & ".txt" & Chr(255)
                            sw.Close()
                        End If

                        DSplantext.Reset()

                        DSplantext = SQL_con("select TOP 1 Dato, Ugeplantxt from Ugeplan where Dato = " & datotodate(mandagnaeste) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & DSplan.Tables("Plan").Rows(0).Item("id").ToString, "Plantxt", "plantxt uge 2 HentBackupPlan_Tick", Nothing, False, False, "", "")
                        If DSplantext.Tables("Plantxt").Rows.Count > 0 Then

                            If IO.File.Exists(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaeste.ToShortDateString.Replace("/", "-") & ".txt") Then
                                IO.File.Delete(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaeste.ToShortDateString.Replace("/", "-") & ".txt")
                            End If
                            Dim sw As IO.StreamWriter = New IO.StreamWriter(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaeste.ToShortDateString.Replace("/", "-") & ".txt")
                            sw.Write(TripleDES.EncryptAES(DSplantext.Tables("Plantxt").Rows(0).Item("Ugeplantxt").ToString))
                            Filer = Filer + PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaeste.ToShortDateString.Replace("/", "-") & ".txt" & Chr(255)
                            sw.Close()
                        End If

                        DSplantext.Reset()

                        DSplantext = SQL_con("select TOP 1 Dato, Ugeplantxt from Ugeplan where Dato = " & datotodate(mandagnaesten) & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & DSplan.Tables("Plan").Rows(0).Item("id").ToString, "Plantxt", "plantxt uge 3 HentBackupPlan_Tick", Nothing, False, False, "", "")
                        If DSplantext.Tables("Plantxt").Rows.Count > 0 Then

                            If IO.File.Exists(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaesten.ToShortDateString.Replace("/", "-") & ".txt") Then
                                IO.File.Delete(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaesten.ToShortDateString.Replace("/", "-") & ".txt")
                            End If
                            Dim sw As IO.StreamWriter = New IO.StreamWriter(MainFolder & PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaesten.ToShortDateString.Replace("/", "-") & ".txt")
                            sw.Write(TripleDES.EncryptAES(DSplantext.Tables("Plantxt").Rows(0).Item("Ugeplantxt").ToString))
                            Filer = Filer + PlanNvn.Replace("?", "").Replace("æ", "a").Replace("ø", "o").Replace("å", "a").Trim & "_" & mandagnaesten.ToShortDateString.Replace("/", "-") & ".txt" & Chr(255)
                            sw.Close()
                        End If


                    End If

                End While


                Dim FilerArr() As String = Filer.Trim(Chr(255)).Split(Chr(255))

                Dim FilerArrTilbage As String = ""


                Dim DirInfo As New DirectoryInfo(MainFolder)
                ' Lists only the files directly in MainFolder, not those in subfolders.
                Dim files() As FileInfo = DirInfo.GetFiles("*.*")

                Dim FileArr() As String

                Dim FIF As System.IO.FileInfo
                For Each FIF In files
                    FilerArrTilbage = FilerArrTilbage + FIF.Name & Chr(255)
                Next

                ' The names are joined with Chr(255) and then split again, which gives an array of
                ' plain file names.
                FileArr = FilerArrTilbage.Trim(Chr(255)).Split(Chr(255))

                For ii = 0 To FileArr.Count - 1
                    ' InStr returns 0 when the wrapped name is not in Filer, so any file that was
                    ' not written in this run and is not on the initial keep list is deleted.
                    If InStr(Filer, Chr(255) & FileArr(ii) & Chr(255)) = 0 Then
                        IO.File.Delete(MainFolder & FileArr(ii))
                    End If
                Next
                ' Runs only after the folder has been rebuilt, and only when Planoversigt.txt
                ' existed.
                Login_Offline.Opret_Tlf_Planer_lister()


            End If

        Catch ex As Exception

        End Try


    End Sub

End Class
