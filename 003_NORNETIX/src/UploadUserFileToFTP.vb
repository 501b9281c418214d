' Builds two exports from plan and user data. Upload gets encrypted SFTP settings from a parameter
' web service and decrypts them. UploadUserFilToFTP then writes a temporary CSV of active users'
' current plan employments and their groups, uploads it over SFTP and deletes it.
' MakeLonFileForWeek reads one plan's week, turns each employee's day codes into fixed-width
' 128-character records, and collects them per employee and employment slot in a three-dimensional
' array. It then writes them to an ASCII file the user picks in a save dialog. The smaller shared
' functions parse code tables, test employment periods and pad or place fields.
Imports Renci.SshNet
Imports System.IO
Imports NORNETIX.ParameterGrouddata

''' <summary>
''' Has only Shared members and no fields, so no state is kept between calls.
''' </summary>
Public Class UploadUserFileToFTP
    ''' <summary>
    ''' The decrypted text must hold at least four "|"-separated parts, in the order server, user
    ''' name, password and remote path; fewer parts make the indexing throw before any upload.
    ''' </summary>
    Public Shared Sub Upload()
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim wsGetParm As New GetParameterFromWebservice.GetParameterSoapClient
        Dim cre As New GetParameterFromWebservice.AuthenticationHeader
        cre.UserName = ParameterGrouddata.WsAuthUsername
        cre.Password = ParameterGrouddata.WsAuthPassword
        Dim pch As String() = TripleDES.Decrypt(wsGetParm.GetFPT(cre, ParameterGrouddata.Lokalnogle, "NorneTix")).Split("|")
        UploadUserFilToFTP(pch(0), pch(1), pch(2), pch(3))
    End Sub

    ''' <summary>
    ''' Does nothing when ftpserver is empty. Otherwise Users.csv is rewritten from scratch (append
    ''' is False) and deleted only after a successful upload, so a failed run leaves it for the next
    ''' run to overwrite.
    ''' </summary>
    Public Shared Sub UploadUserFilToFTP(ftpserver As String, Username As String, Pass As String, Path As String)
        If ftpserver <> "" Then
            ' Reads only active users for the current Lokalnogle; ordering by Navn fixes the row
            ' order of the CSV.
            Dim r As DataSet = connect_db.SQL_con("SELECT  Bruger,Exchange_Email,Mail, Lokal,UserID,Afd,Bet,Navn,Adr,Postby,Tlf,Tlfmob,Plan_Ansat,Titel,LDAPTitle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'  and Aktive = 1 order by Navn", "Bruger", "UploadUserFilToFTP", Nothing, False, True, "", "")
            IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\HOStemp")
            Dim FilePath1 As String
            FilePath1 = DatoHelper.DrevC("n") & "\Nornetix\HOStemp\Users.csv"
            Dim filewrite1 As StreamWriter
            filewrite1 = My.Computer.FileSystem.OpenTextFileWriter(FilePath1, False)
            Try
            ' The timestamp header means data rows start on the second line.
            filewrite1.WriteLine("Update: " & DateTime.Now.ToString())
            Dim cr As Integer
            cr = 0
            Dim sftp As SftpClient
            For nu = 0 To r.Tables("Bruger").Rows.Count - 1
                ' A user is exported only when this check on their Plan_Ansat text returns "Ja";
                ' any other answer skips them.
                If Plan_funk.Ansat_I_Fremtid_Som_Fast_Eller_Timelønnet_Uden_ImportFraAndenPlan_Paa_Min_1_Plan(r.Tables("Bruger").Rows(nu)("Plan_Ansat").ToString()) = "Ja" Then
                    Dim temparr As New ArrayList
                    temparr = Plan_funk.Get_grupper_as_ArrayList("Alle", r.Tables("Bruger").Rows(nu)("UserID").ToString(), False, 0, DatoHelper.datotodate(Date.Now()), 30000101)
                    Dim DelGr As String = ""
                    For ngr = 0 To temparr.Count - 1
                        Dim obj = temparr(ngr)
                        ' A group counts as the user's own only when its ShortName contains the
                        ' bracketed id, e.g. "[42]" for UserID 42; each match appends its FullName
                        ' and a "|".
                        If InStr(CType(obj, GroupItem).ShortName.ToString, "[" & r.Tables("Bruger").Rows(nu)("UserID").ToString & "]") > 0 Then
                            DelGr = DelGr & CType(obj, GroupItem).FullName.ToString & "|"
                        End If
                    Next
                    ' Drops the trailing "|" and then any ";" at the ends; with no matching group
                    ' DelGr stays empty.
                    DelGr = DelGr.Trim(New Char() {"|"}).Trim(";")
                    Dim my_PlanAnsat As String()
                    ' Plan_Ansat holds comma-separated employments, each a "|"-separated list
                    ' whose first three fields are plan number, start and end as integer dates.
                    my_PlanAnsat = r.Tables("Bruger").Rows(nu)("Plan_Ansat").ToString.Trim(",").Split(",")
                    ' Commas and semicolons are removed because commas separate the CSV columns.
                    Dim Navn As String = r.Tables("Bruger").Rows(nu)("Navn").ToString.Replace(",", "").Replace(";", "")
                    Dim Bruger As String = r.Tables("Bruger").Rows(nu)("Bruger").ToString.Replace(",", "").Replace(";", "")
                    Dim Exchange_Email As String = r.Tables("Bruger").Rows(nu)("Exchange_Email").ToString.Replace(",", "").Replace(";", "")
                    Dim Mail As String = r.Tables("Bruger").Rows(nu)("Mail").ToString.Replace(",", "").Replace(";", "")

                    cr = cr + 1
                    For x = 0 To my_PlanAnsat.Length - 1
                        If my_PlanAnsat(x) <> "" Then
                            Dim myinfo As String()
                            myinfo = my_PlanAnsat(x).Split("|")
                            ' These implicit conversions to Integer throw when a field is not
                            ' numeric, which ends the whole export.
                            Dim plannr As Integer = myinfo(0)
                            Dim AnsatFra As Integer = myinfo(1)
                            Dim AnsatTil As Integer = myinfo(2)
                            ' Only entries with more than seven fields are written, and only while
                            ' the current time is not past the end date; each line is plan, field
                            ' 4, name, start, end, field 5 and the groups without commas.
                            If myinfo.Length > 7 Then
                                If Date.Now <= DatoHelper.datetodato(AnsatTil, "") Then
                                    filewrite1.WriteLine(plannr & "," & myinfo(4) & "," & Navn & "," & AnsatFra & "," & AnsatTil & "," & myinfo(5) & "," & DelGr.Replace(",", ""))
                                End If
                            End If

                        End If
                    Next
                End If
            Next

            ' The host-key handler must be attached before Connect for it to take part in the
            ' check.
            sftp = New SftpClient(ftpserver, Username, Pass)
            ' Only the host key named for this server in the config's appSettings, "SftpHostKey:<server>",
            ' is trusted, written as ssh-keygen -l prints it ("SHA256:..."). Another key, or none named,
            ' makes Connect throw before the credentials are sent.
            AddHandler sftp.HostKeyReceived, Sub(s, e) e.CanTrust = ("SHA256:" & Convert.ToBase64String(System.Security.Cryptography.SHA256.Create().ComputeHash(e.HostKey)).TrimEnd("="c) = Configuration.ConfigurationManager.AppSettings("SftpHostKey:" & ftpserver))
            Try
            sftp.Connect()

            ' Closing flushes the buffered lines so File.OpenRead sees the whole file; the outer
            ' Finally closes it again, which a StreamWriter allows.
            filewrite1.Close()

            Using fs As Stream = File.OpenRead(FilePath1)
                sftp.UploadFile(fs, Path)
            End Using
            ' Reached only after a successful upload; any exception skips the delete but still
            ' runs both Finally blocks.
            My.Computer.FileSystem.DeleteFile(FilePath1)
            Finally
                ' Disconnects only when connected, since Connect may have thrown; Dispose runs in
                ' every case.
                If sftp.IsConnected Then sftp.Disconnect()
                sftp.Dispose()
            End Try
            Finally
                filewrite1.Close()
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Dat is an eight-digit integer date that must fall on a Monday; otherwise a message box is
    ''' shown and nothing is built. The method is interactive: it shows message boxes and a save
    ''' dialog.
    ''' </summary>
    Public Shared Sub MakeLonFileForWeek(plannr As Integer, Dat As Integer, Lnogle As String)
        '** Laver lønfil for uge

        If DatoHelper.datetodato(Dat, "").DayOfWeek <> DayOfWeek.Monday Then
            MsgBox("forkert dato")
            Exit Sub
        End If
        ' Handling goes into the first field of every record; the empty values leave their record
        ' positions as spaces.
        Dim Handling As String = "FD"
        Dim Institution As String = ""
        Dim InstitutionsKonto As String = ""
        ' Characters 2-3 of the eight-digit date are the two-digit year, e.g. "31" from a value
        ' starting 2031.
        Dim AendringsDato As String = Dat.ToString.Substring(2, 2)
        ' The week number of that Monday, later zero-padded to two digits with Filler.
        Dim Afdeling As String = DatoHelper.Date2Weeknumber(DatoHelper.datetodato(Dat, ""))
        Dim ASL As String = ""
        Dim Akt As String = ""
        Dim Regel As String = ""
        Dim Nat As String = ""
        Dim MedarbNummer As String = ""

        ' Only the first Admin_afd row is used, for its MTT_Koder_Version column; no row makes
        ' Rows(0) throw.
        Dim rc As String = "SELECT  top 1 * FROM Admin_afd where  Lnogle = '" & Replace(Lnogle, "'", "''") & "'  "
        Dim result As New DataSet
        result = connect_db.SQL_con(rc, "Afd", "hente afdelings data", Nothing, False, True, "", "")

        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim HMKODEWS As New Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2SoapClient
        ' The call is limited to 30 seconds; on failure the channel is aborted and the exception
        ' rethrown, so no file is produced.
        HMKODEWS.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 30)
        Dim Tempstr As String() = Nothing
        Try
            Tempstr = HMKODEWS.Helligdage_MTT_Ver4("MTT_Helligdage", CStr(result.Tables("Afd").Rows(0)("MTT_Koder_Version"))).Split("@")
            HMKODEWS.Close()
        Catch
            HMKODEWS.Abort()
            Throw
        End Try

        Dim MTTKoder(1, 20) As String
        ' The list arrives with ASCII placeholders that are turned back into Danish letters and
        ' "§" before MttArts splits it into rows.
        Call MttArts(MTTKoder, Tempstr(0).Replace("a_a", "å").Replace("A_A", "Å").Replace("a_e", "æ").Replace("A_e", "æ").Replace("o_e", "ø").Replace("O_E", "Ø").Replace("__", "§"))

        Dim DS_Medarb_Data As DataSet = connect_db.SQL_con("SELECT  Bruger,Exchange_Email,Mail, Lokal,UserID,Afd,Bet,Navn,Adr,Postby,Tlf,Tlfmob,Plan_Ansat,Titel,LDAPTitle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Replace(Lnogle, "'", "''") & "'  and Bruger <> 'Delete' order by Navn", "Bruger", " henter medarbejder", Nothing, False, True, "", "")

        ' Index i here and in AnsatIdent's first dimension is the same employee row. AnsatIdent
        ' has 11 slots of 51 strings per employee: slot 0 item 0 holds the user id, slots 1-10
        ' item 0 hold a matching employment entry, and items 1-49 hold generated records.
        Dim Medarb_PlanNr(DS_Medarb_Data.Tables("Bruger").Rows.Count) As Object
        Dim AnsatIdent(DS_Medarb_Data.Tables("Bruger").Rows.Count, 10, 50) As String
        Dim AnsatHere As String = ""
        For i = 0 To DS_Medarb_Data.Tables("Bruger").Rows.Count - 1

            Dim Single_User As Object = New SingleUser
            Call All_Users.GetSingelUserFromId1(Single_User, DS_Medarb_Data.Tables("Bruger").Rows(i)("Userid").ToString)

            AnsatIdent(i, 0, 0) = Single_User.Id1
            ' The bracketed id, e.g. "[42]", is what the first field of each day code is matched
            ' against.
            Medarb_PlanNr(i) = "[" & Single_User.Id1 & "]"
            Dim my_PlanAnsat As String()
            my_PlanAnsat = Single_User.PlanAnsat.Trim(",").Split(",")

            Dim ant As Integer = 1
            For x = 0 To my_PlanAnsat.Length - 1
                ' Keeps employments on this plan that overlap Dat to Dat plus six days; slots run
                ' only to 10, so an eleventh match indexes past the array.
                If Ansat_I_En_Del_Af_PeriodenV1(plannr, my_PlanAnsat(x), Dat, DatoHelper.datotodate(DatoHelper.datetodato(Dat, "").AddDays(6))) = "Ja" Then

                    AnsatIdent(i, ant, 0) = my_PlanAnsat(x)
                    ant = ant + 1
                    ' An id is appended once per matching employment, so it can appear more than
                    ' once.
                    AnsatHere = AnsatHere + (Single_User.Id1 & "|")
                End If
            Next
        Next
        ' At most seven Ugeplan rows, one per day of the week, in date order.
        Dim myquery As String = "Select TOP 7 * FROM Ugeplan where Dato >= " & Dat & " And Dato <= " & DatoHelper.datotodate(DatoHelper.datetodato(Dat, "").AddDays(6)) & " And Lnogle = '" & Replace(Lnogle, "'", "''") & "' and Aplan = " & plannr & " order by Dato"
        Dim DS_Ugeplan As New DataSet
        DS_Ugeplan = connect_db.SQL_con(myquery, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, True, "", "")
        For dag = 0 To DS_Ugeplan.Tables("Ugeplan").Rows.Count - 1

            Dim startMTT As String()

            ' From UserCodeTableFromDate onward, codes come from the user code table. Before
            ' that date, they come from the stored Koder_I_Nornetix column.
            If UserCodeTableFromDate <= Dat Then
                ' The first cell of the returned table is read as a comma-separated list of day
                ' codes for the employees in AnsatHere.
                startMTT = CodeToFromDB.GetUserCodeFromDB(1, AnsatHere.Trim("|").Split("|"), DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString, False, False)(0, 0).Trim(",").Split(",")
            Else
                startMTT = DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Koder_I_Nornetix").ToString.Split(",")
            End If


            For medarb = 0 To startMTT.Length - 1
                ' OK - now loop each ansat 
                Dim MTTKode As String() = startMTT(medarb).Split("|")
                If MTTKode.Length >= 5 Then
                    ' Codes for users not in Medarb_PlanNr are ignored.
                    Dim startIndex As Integer = Array.IndexOf(Medarb_PlanNr, MTTKode(0))
                    If startIndex > -1 Then
                        Dim fasttjeneste As String = ""
                        Dim fasttjenesteSt As Integer = 0

                        ' Takes the first of slots 1-10 whose employment is active on this day and
                        ' uses its fifth field, without "Tj:", as the service number; with no
                        ' match fasttjenesteSt stays 0 and fasttjeneste empty.
                        Dim slot As Integer = 1
                        Do
                            If AnsatIdent(startIndex, slot, 0) IsNot Nothing Then
                                If Plan_funk.Ansat_denne_dag(plannr, "," & AnsatIdent(startIndex, slot, 0), DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato"), "") = "Ja" Then
                                    Dim felter As String() = AnsatIdent(startIndex, slot, 0).Split("|")
                                    fasttjenesteSt = slot
                                    fasttjeneste = felter(4).Replace("Tj:", "").Trim
                                    If IsNumeric(fasttjeneste) Then
                                        Exit Do
                                    End If
                                    Exit Do
                                End If
                            End If
                            slot = slot + 1
                        Loop Until slot = 11
                        Dim StartDate As String = ""
                        ' Dato is yyyymmdd, so characters 6-7, 4-5 and 2-3 give ddmmyy; start and
                        ' end are the same day.
                        Dim StartDateKort0 As String = DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(6, 2) & DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(4, 2) & DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(2, 2)
                        Dim EndDate As String = DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(6, 2) & DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(4, 2) & DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato").ToString.Substring(2, 2)
                        Dim Dage As String = ""
                        Dim DFTL As String = "" 'DagFraTilfletning
                        Dim LastLøn As String = ""
                        Dim LastLønDato As String = ""

                        ' DayOfWeek counts Sunday as 0, so it becomes 7, giving Monday 1 through
                        ' Sunday 7.
                        Dim kalDageIdag As Integer = DatoHelper.datetodato(DS_Ugeplan.Tables("Ugeplan").Rows(dag)("Dato"), "").DayOfWeek
                        If kalDageIdag = 0 Then kalDageIdag = 7

                        ' w visits each group's first field: with eight parts w is 2 and then 5,
                        ' reading codes at 4 and 7.
                        For w = 2 To MTTKode.Length - 1 Step 3

                            Dim HeleDagen As String = ""
                            Dim LønArt As String = ""
                            Dim Fundetlønart As Boolean = False


                            ' Fundetlønart becomes true when any row with this converted code in
                            ' column 1 is not marked "-" in column 22.
                            For x = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                                If ParameterMttKoder_Helligdage.MTTKoder(x, 1) = Plan_funk.ConvertToNewCode(MTTKode(w + 2)) Then

                                    If ParameterMttKoder_Helligdage.MTTKoder(x, 22) <> "-" Then 'Check at lønarten ikke skal med til sydabex
                                        Fundetlønart = True
                                        LønArt = ParameterMttKoder_Helligdage.MTTKoder(x, 9)     ' find lønart
                                    End If


                                End If
                            Next
                            If Fundetlønart = True Then
                                HeleDagen = HeleDagen & kalDageIdag.ToString

                                If MTTKode.Length > (w + 3) Then
                                    ' When the second time field is "000" and the code converts to
                                    ' empty, the first field takes the next group's first field;
                                    ' this needs a next group, hence the length test.
                                    If MTTKode(w + 1) = "000" AndAlso Plan_funk.ConvertToNewCode(MTTKode(w + 2)) = "" OrElse (Plan_funk.ConvertToNewCode(MTTKode(w + 2)) = "" AndAlso MTTKode(w + 1) = "000") Then
                                        MTTKode(w) = MTTKode(w + 3)
                                    End If
                                End If
                                ' Empty time fields become four spaces so each keeps its width in
                                ' the record.
                                If MTTKode(w) = "" Then
                                    MTTKode(w) = "    "
                                End If
                                If MTTKode(w + 1) = "" Then
                                    MTTKode(w + 1) = "    "
                                End If

                                ' E.g. weekday 3, "0800", "0000" and converted code C give
                                ' "308002400C,", with midnight written as 2400.
                                HeleDagen = HeleDagen + (MTTKode(w) & MTTKode(w + 1).Replace("0000", "2400") & Plan_funk.ConvertToNewCode(MTTKode(w + 2).ToString) & ",")

                            End If

                            Dim Bestkode As String = ""
                            If HeleDagen <> "" Then

                                ' A day string already in Dage yields a Kort0 record with line "9"
                                ' and that day as lønart; any other yields a MeetingTimes record.
                                If InStr("|" & Dage & "|", "|" & HeleDagen.Trim(",").Trim("|") & "|") > 0 Then
                                    Bestkode = "09"
                                    LastLøn = HeleDagen.Trim(",").Trim("|")
                                Else
                                    Bestkode = "D"
                                End If
                                ' Stores the record in the first free item 1-49 of the chosen
                                ' slot; when all are full it is dropped.
                                For i = 1 To 49
                                    If AnsatIdent(startIndex, fasttjenesteSt, i) Is Nothing Then
                                        If Bestkode = "D" Then
                                            ' The split gives the day string and a trailing empty
                                            ' element, which MeetingTimes inserts as nothing.
                                            AnsatIdent(startIndex, fasttjenesteSt, i) = MeetingTimes(Handling, Institution, fasttjeneste, InstitutionsKonto, AendringsDato, Filler(Afdeling, 2, "0"), HeleDagen.Split(","), ASL, Akt, Regel, Nat, MedarbNummer)
                                        End If
                                        If Bestkode = "09" Then
                                            AnsatIdent(startIndex, fasttjenesteSt, i) = Kort0(Handling, "0", "9", fasttjeneste, StartDateKort0, EndDate, LastLøn, LastLønDato, "", "", "")
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                    End If
                End If
            Next
        Next

        Dim Tempfilename As String
        Dim gemDialog As New SaveFileDialog
        gemDialog.FileName = "SaldiFil_Sydabex_" & DatoHelper.datetodato(Dat, "").ToShortDateString
        gemDialog.Filter = "TXT Files (*.txt*)|*.txt"
        ' Cancelling the dialog discards all built records.
        If gemDialog.ShowDialog() = DialogResult.OK Then
            Tempfilename = gemDialog.FileName
            Dim filewrite As StreamWriter = Nothing
            Try

                ' Encoding.ASCII writes any non-ASCII character in a record as "?".
                filewrite = My.Computer.FileSystem.OpenTextFileWriter(Tempfilename, False, System.Text.Encoding.ASCII)

                ' Writes employees in row order, then slots 1-10 and items 1-50, one record per
                ' line.
                For i = 0 To DS_Medarb_Data.Tables("Bruger").Rows.Count - 1
                    For Mp = 1 To 10
                        For x = 1 To 50
                            If AnsatIdent(i, Mp, x) IsNot Nothing Then
                                filewrite.WriteLine(AnsatIdent(i, Mp, x))
                            End If
                        Next
                    Next
                Next
                filewrite.Close()
                MsgBox("Filen er gemt: " & Tempfilename)
            Catch ex As Exception
                ' On a write error the writer is disposed, ignoring its own errors, and the partly
                ' written file stays.
                If filewrite IsNot Nothing Then
                    Try
                        filewrite.Dispose()
                    Catch
                    End Try
                End If
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Treats an end not after the start as next day: TotalTime(2200, 600) gives 3000 - 2200 = 800,
    ''' and equal values give 2400.
    ''' </summary>
    Public Shared Function TotalTime(st As Integer, sl As Integer)
        If st >= sl Then
            sl = sl + 2400
        End If
        Return sl - st
    End Function

    ''' <summary>
    ''' Right-aligns Value in Lengt characters by prefixing padding and keeping the last Lengt:
    ''' Filler("7", 2, "0") gives "07", Filler("345", 2, "0") gives "45". Lengt longer than the
    ''' padding string throws.
    ''' </summary>
    Public Shared Function Filler(Value As String, Lengt As Integer, Optional fillWith As String = "")
        Dim Stringfix As String = "                                                                                                                                                                                                        "
        If fillWith <> "" Then
            Stringfix = Stringfix.Replace(" ", fillWith)
        End If

        Dim returnstr As String = Stringfix.Substring(0, Lengt) & Value
        Return returnstr.Substring(returnstr.Length - Lengt, Lengt)
    End Function

    ''' <summary>
    ''' Splits rows on "|" and fields on "["; ByRef replaces the caller's array with one row per
    ''' part plus one and columns 0-22. Fields 0-9 are required and go to columns 1, 2, 5, 3, 4, 6,
    ''' 8, 7, 9, 10; optional fields 10-21 fill columns 11-22. Empty parts leave their row empty.
    ''' </summary>
    Public Shared Function MttArts(ByRef MTTKoder As String(,), MTTKod As String)

        Dim strSplit As String() = MTTKod.Split("|")
        ReDim MTTKoder(strSplit.Count, 22)

        Dim x As Integer = 0
        For x = 0 To strSplit.Count - 1
            If strSplit(x) <> "" Then
                Dim tempstr As String() = strSplit(x).Split("[")
                MTTKoder(x, 1) = tempstr(0)
                MTTKoder(x, 2) = tempstr(1)
                MTTKoder(x, 3) = tempstr(3)
                MTTKoder(x, 4) = tempstr(4)
                MTTKoder(x, 5) = tempstr(2)
                MTTKoder(x, 6) = tempstr(5)
                MTTKoder(x, 8) = tempstr(6)
                MTTKoder(x, 9) = tempstr(8)
                MTTKoder(x, 10) = tempstr(9)

                ' An empty field 9 defaults column 10 to "SD"; a non-numeric column 20 becomes 0.
                If MTTKoder(x, 10) = "" Then MTTKoder(x, 10) = "SD"

                If tempstr.Length > 10 Then MTTKoder(x, 11) = tempstr(10)
                If tempstr.Length > 11 Then MTTKoder(x, 12) = tempstr(11)
                If tempstr.Length > 12 Then MTTKoder(x, 13) = tempstr(12)
                If tempstr.Length > 13 Then MTTKoder(x, 14) = tempstr(13)
                If tempstr.Length > 14 Then MTTKoder(x, 15) = tempstr(14)
                If tempstr.Length > 15 Then MTTKoder(x, 16) = tempstr(15)
                If tempstr.Length > 16 Then MTTKoder(x, 17) = tempstr(16)
                If tempstr.Length > 17 Then MTTKoder(x, 18) = tempstr(17)
                If tempstr.Length > 18 Then MTTKoder(x, 19) = tempstr(18)
                If tempstr.Length > 19 Then MTTKoder(x, 20) = tempstr(19)
                If tempstr.Length > 20 Then MTTKoder(x, 21) = tempstr(20)
                If tempstr.Length > 21 Then MTTKoder(x, 22) = tempstr(21)

                If IsNumeric(MTTKoder(x, 20)) = False Then MTTKoder(x, 20) = 0
                ' A positive field 7 is divided by 100, so 50 gives 0.5, except 33, which is
                ' stored as "0,33333333333"; zero or negative gives 0.
                If CInt(tempstr(7)) > 0 Then
                    MTTKoder(x, 7) = CInt(tempstr(7) * 100) / 10000
                    If tempstr(7) = "33" Then MTTKoder(x, 7) = "0,33333333333"
                Else
                    MTTKoder(x, 7) = 0
                End If
            End If
        Next

    End Function


    ''' <summary>
    ''' Returns "Ja" when any entry is for PlanNr, its start-end range overlaps DatoFra-DatoTil, and
    ''' its tenth field, if present, is not "I"; otherwise "Nej", also for Nothing or empty input.
    ''' Comparisons are on strings, which follow date order only while dates have equal digit
    ''' counts.
    ''' </summary>
    Public Shared Function Ansat_I_En_Del_Af_PeriodenV1(PlanNr As String, PlanAnsat As String, DatoFra As String, DatoTil As String)
        Dim ansatIPerioden As String = "Nej"
        If PlanAnsat IsNot Nothing Then
            If PlanAnsat <> "" Then
                Dim r1 As String() = PlanAnsat.Split(",")


                For i = 0 To r1.Count - 1
                    Dim myinfo As String()
                    myinfo = r1(i).Split("|")
                    If myinfo.Count > 1 Then
                        If myinfo(0) = PlanNr Then
                            If DatoFra <= myinfo(2) And DatoTil >= myinfo(1) Then
                                If myinfo.Count < 10 Or (myinfo.Count >= 10 AndAlso myinfo(9) <> "I") Then
                                    ' den blev ansat i dette periode


                                    ansatIPerioden = "Ja"
                                    Exit For

                                End If

                            End If
                        End If
                    End If
                Next


            End If
        End If

        Return ansatIPerioden
    End Function


    ''' <summary>
    ''' Starts from 128 spaces with "D" at index 4, then overwrites in place: day strings at 23, 35,
    ''' 47 and on in steps of 12, then the eleven fields at the indexes in posit. Equal Remove and
    ''' Insert lengths keep 128 characters; a longer value overwrites the next field.
    ''' </summary>
    Private Shared Function MeetingTimes(institutionskode As String, tjenestekode As String, tjenestenr As String, afdeling As String, år As String, uge As String, DagFraTilLønart As String(), stillingskode As String, korrektion As String, overenskomst As String, lønklasse As String, løntrin As String) As String
        Dim stype As Integer = 0
        Dim Value As String = StrDup(128, " ")
        Dim Handling As String = "D"
        Value = Value.Remove(4, 1).Insert(4, Handling)
        Dim matras As String() = {institutionskode, tjenestekode, tjenestenr, afdeling, år, uge, stillingskode, korrektion, overenskomst, lønklasse, løntrin}
        Dim posit As Integer() = {0, 5, 6, 11, 15, 19, 109, 117, 118, 123, 126}
        Dim DagFraTilLønartposit = 23
        If DagFraTilLønart.Length > 0 Then
            For i = 0 To DagFraTilLønart.Length - 1
                stype = DagFraTilLønart(i).Length
                Value = Value.Remove(DagFraTilLønartposit, stype).Insert(DagFraTilLønartposit, DagFraTilLønart(i))
                DagFraTilLønartposit = DagFraTilLønartposit + 12
            Next
        End If
        For i = 0 To matras.Length - 1
            stype = matras(i).Length
            Value = Value.Remove(posit(i), stype).Insert(posit(i), matras(i))
        Next
        Return Value
    End Function

    ''' <summary>
    ''' Same overlay as MeetingTimes, but posit holds 1-based positions, hence posit(i) - 1: Kortart
    ''' lands at index 4, Linje at 5, tjenestenr at 6, Startdato at 11 and Slutdato at 17.
    ''' </summary>
    Private Shared Function Kort0(institutionskode As String, Kortart As String, Linje As String, tjenestenr As String, Startdato As String, Slutdato As String, Lønart As String, Forventetfødsel As String, Fødsel As String, Antalbørn As String, Procent As String) As String
        Dim stype As Integer = 0
        Dim Value2 As String = StrDup(128, " ")

        Dim matras As String() = {institutionskode, Kortart, Linje, tjenestenr, Startdato, Slutdato, Lønart, Forventetfødsel, Fødsel, Antalbørn, Procent}
        Dim posit As Integer() = {1, 5, 6, 7, 12, 18, 24, 27, 33, 39, 42}

        For i = 0 To matras.Length - 1
            stype = matras(i).Length
            Value2 = Value2.Remove(posit(i) - 1, stype).Insert(posit(i) - 1, matras(i))
        Next
        Return Value2

    End Function

End Class
