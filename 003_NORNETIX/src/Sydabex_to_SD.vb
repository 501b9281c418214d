' Builds a weekly payroll text file from a staff plan. MakeLonFileForWeek reads the department row
' and fetches a code list from the Helligdage_Mttkoder SOAP service, which MttArts parses. It
' loads the department's users and keeps each user's plan employments that overlap the week, using
' Ansat_I_En_Del_Af_PeriodenV1 to filter them. It then walks the week's Ugeplan rows and turns
' each matching code entry into a fixed-width 128-character line via MeetingTimes, parking the
' lines in the three-dimensional MedarbejderUge array. Finally it writes those lines, user by
' user, to a file the user picks.
Imports System.Net

Public Class Sydabex_to_SD
    ''' <summary>
    ''' Aflæser planens data og opretter fil 
    ''' </summary>
    ''' <param name="plannr"></param>
    ''' <param name="Dat">Ugedag mandag</param>
    ''' <param name="Lnogle">Afdelingens instiutionsnr</param>
    Public Shared Sub MakeLonFileForWeek(plannr As Integer, Dat As Integer, Lnogle As String)

        ' Dat is an eight-digit yyyymmdd number, as the Substring calls below read those
        ' positions. It must be a Monday because the period is Dat through Dat + 6 days, and the
        ' day digits 1-7 below are counted from Monday.
        If DatoHelper.datetodato(CStr(Dat), "").DayOfWeek <> DayOfWeek.Monday Then
            MsgBox("forkert dato")
            Exit Sub
        End If
        Dim Institutionskode = "FD"
        Dim tjenestekode = ""
        Dim tjenestenr = ""
        ' This takes characters 2-3 of the date digits, so 20240108 gives "24". It is passed
        ' positionally into MeetingTimes' år parameter.
        Dim afdeling As String = (Dat.ToString).Substring(2, 2)
        Dim Uge As String = CStr(DatoHelper.Date2Weeknumber(DatoHelper.datetodato(CStr(Dat), "")))

        Dim stillingskode As String = ""
        Dim korrektion As String = ""
        Dim overenskomst As String = ""
        Dim lønklasse As String = ""
        Dim løntrin As String = ""

        Dim sSql As String
        Dim ds As DataSet = New DataSet
        sSql = "SELECT  top 1 * FROM Admin_afd where  Lnogle = '" & Replace(Lnogle, "'", "''") & "'  "
        ds = connect_db.SQL_con(sSql, "Afd", "hente afdelings data")
        'hent mttkoder helligdage

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim Hoved As New Helligdage_Mttkoder_Ver2.Helligdage_Mttkoder_Ver2SoapClient
        Hoved.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 30)
        Dim Helligdage_Mttkoder As String = ""
        Try
            ' The service version comes from the department row, so Rows(0) throws if Lnogle has
            ' no Admin_afd row. On failure the channel is aborted instead of closed and the
            ' exception propagates, so no file is produced.
            Helligdage_Mttkoder = Hoved.Helligdage_MTT_Ver4("MTT_Helligdage", CStr(ds.Tables("Afd").Rows(0).Item("MTT_Koder_Version")))
            Hoved.Close()
        Catch
            Hoved.Abort()
            Throw
        End Try
        Dim MTT_Koder = Helligdage_Mttkoder.Split("@")
        Dim MTTKoder(1, 20) As String
        ' Only the first "@" section is parsed. Placeholder sequences in it are turned back into
        ' Danish letters and "§" before parsing.
        MttArts(MTTKoder, MTT_Koder(0).Replace("a_a", "å").Replace("A_A", "Å").Replace("a_e", "æ").Replace("A_e", "æ").Replace("o_e", "ø").Replace("O_E", "Ø").Replace("__", "§"))
        Dim dsbruger As New DataSet
        dsbruger = connect_db.SQL_con("SELECT  Bruger,Exchange_Email,Mail, Lokal,UserID,Afd,Bet,Navn,Adr,Postby,Tlf,Tlfmob,Plan_Ansat,Titel,LDAPTitle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Lnogle = '" & Replace(Lnogle, "'", "''") & "'  and Bruger <> 'Delete' order by Navn", "Bruger", " henter medarbejder",, False)
        'find bruger i userid
        Dim Brugere(dsbruger.Tables("Bruger").Rows.Count) As Object
        ' MedarbejderUge(x, 0, 0) holds the UserID. Slots (x, 1..10, 0) hold the user's employment
        ' entries that are active in the week. Slots (x, tj, 1..49) receive the output lines for
        ' that employment.
        Dim MedarbejderUge(dsbruger.Tables("Bruger").Rows.Count, 10, 50) As String
        For x = 0 To dsbruger.Tables("Bruger").Rows.Count - 1
            MedarbejderUge(x, 0, 0) = dsbruger.Tables("Bruger").Rows(x).Item("Userid").ToString
            ' Brackets are added so the value matches field 0 of the Koder_I_Nornetix entries in
            ' Array.IndexOf. The index found equals the row in MedarbejderUge.
            Brugere(x) = "[" & dsbruger.Tables("Bruger").Rows(x).Item("Userid").ToString & "]"
            ' Plan_Ansat is a comma list of "|" entries. Only entries overlapping the week get a
            ' slot, numbered from 1 in list order. An eleventh match would overrun the bound of
            ' 10.
            Dim pl = dsbruger.Tables("Bruger").Rows(x).Item("Plan_Ansat").ToString.Trim(",").Split(",")
            Dim c = 1
            For a = 0 To pl.Length - 1
                If Ansat_I_En_Del_Af_PeriodenV1(plannr, pl(a), Dat, DatoHelper.datotodate(DatoHelper.datetodato(CStr(Dat), "").AddDays(6))) = "Ja" Then
                    MedarbejderUge(x, c, 0) = pl(a)
                    c = c + 1
                End If
            Next
        Next
        Dim SqlPlan As String
        ' The query returns at most seven rows, Monday through Sunday for this plan, in date
        ' order.
        SqlPlan = "Select TOP 7 * FROM Ugeplan where Dato >= " & Dat & " And Dato <= " & DatoHelper.datotodate(DatoHelper.datetodato(CStr(Dat), "").AddDays(6)) & " And Lnogle = '" & Replace(Lnogle, "'", "''") & "' and Aplan = " & plannr & " order by Dato"
        Dim dsU As New DataSet
        dsU = connect_db.SQL_con(SqlPlan, "Ugeplan", "plan_new udfyld henter plan ind 7 dage")
        For t = 0 To dsU.Tables("Ugeplan").Rows.Count - 1
            ' Each comma entry reads "[userid]|...|start|end|code|start|end|code...". Field 0
            ' names the user, and triples from field 2 are read as start, end and code.
            Dim koder As String() = dsU.Tables("Ugeplan").Rows(t).Item("Koder_I_Nornetix").ToString.Split(",")
            ' From UserCodeTableFromDate on, the codes are kept in the user code table.
            If UserCodeTableFromDate <= Dat Then koder = CodeToFromDB.GetUserCodeFromDB(1, Array.ConvertAll(Brugere, Function(b) CStr(b)), dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString)(0, 0).Trim(",").Split(",")
            For k = 0 To koder.Length - 1
                Dim koders As String() = koder(k).Split("|")
                ' An entry needs at least one full triple (fields 0-4). Entries for users missing
                ' from the Bruger query are skipped below.
                If koders.Length >= 5 Then
                    Dim indexbruger As Integer = Array.IndexOf(Brugere, koders(0))

                    If indexbruger > -1 Then
                        Dim Tj As String = ""
                        Dim Tjx As Integer = 0

                        ' This picks the first employment slot that Plan_funk.Ansat_denne_dag
                        ' reports active on this date, and Tj is its field 4 without "Tj:". If
                        ' none is active, Tjx stays 0, so the lines land in row 0, which the file
                        ' writer never outputs.
                        For tjen = 1 To 10
                            If Not MedarbejderUge(indexbruger, tjen, 0) Is Nothing Then
                                If Plan_funk.Ansat_denne_dag(CStr(plannr), "," & MedarbejderUge(indexbruger, tjen, 0), CInt(dsU.Tables("Ugeplan").Rows(t).Item("Dato")), "") = "Ja" Then
                                    Dim TjDele As String() = MedarbejderUge(indexbruger, tjen, 0).Split("|")
                                    Tjx = tjen
                                    Tj = TjDele(4).Replace("Tj:", "").Trim
                                    If IsNumeric(Tj) Then
                                        Exit For
                                    End If
                                    Exit For
                                End If
                            End If

                        Next
                        ' This reorders yyyymmdd to ddmmyy, so 20240108 becomes "080124". Both
                        ' dates come from the same row, so they are equal.
                        Dim Startdato = dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(6, 2) & dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(4, 2) & dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(2, 2)
                        Dim Slutdato = dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(6, 2) & dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(4, 2) & dsU.Tables("Ugeplan").Rows(t).Item("Dato").ToString.Substring(2, 2)
                        Dim Lønart As String = ""

                        Dim Forventetfødsel As String = ""
                        Dim Fødsel As String = ""
                        Dim Antalbørn As String = ""
                        Dim Procent As String = ""
                        Dim DagFraDB As Integer = CInt(DatoHelper.datetodato(CStr(dsU.Tables("Ugeplan").Rows(t).Item("Dato")), "").DayOfWeek)

                        ' DayOfWeek counts Sunday as 0. Remapping it to 7 gives Monday=1 through
                        ' Sunday=7.
                        If DagFraDB = 0 Then DagFraDB = 7
                        ' The loop steps over triples. If an entry's length leaves an incomplete
                        ' final triple, koders(i + 2) is out of range: with six fields, i=5 reads
                        ' index 7.
                        For i = 2 To koders.Length - 1 Step 3
                            Dim DagFraTilLønart As String = ""

                            Dim fundet As Boolean = False
                            ' A triple qualifies when its converted code equals column 1 of some
                            ' row in the shared MTTKoder table and that row's column 22 isn't "-".
                            ' The scan doesn't stop early, and later matches keep fundet True.
                            For mttloop = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                                If ParameterMttKoder_Helligdage.MTTKoder(mttloop, 1) = Plan_funk.ConvertToNewCode(koders(i + 2)) Then
                                    'nu koden i db er oprettet, kan den sendes videre
                                    If ParameterMttKoder_Helligdage.MTTKoder(mttloop, 22) <> "-" Then
                                        fundet = True
                                    End If
                                End If

                            Next
                            If fundet Then
                                ' The day digit is prefixed only when both times are numeric. For
                                ' example, Wednesday with "0800", "1600" and code "AB" gives
                                ' "308001600AB,".
                                If IsNumeric(koders(i)) AndAlso IsNumeric(koders(i + 1)) Then
                                    DagFraTilLønart = DagFraTilLønart & DagFraDB.ToString

                                End If
                                If koders.Length > i + 3 Then
                                    ' When the end is "000", the code converts to empty and
                                    ' another field follows, the start is replaced by koders(i +
                                    ' 3), the next triple's start.
                                    If (koders(i + 1) = "000" AndAlso Plan_funk.ConvertToNewCode(koders(i + 2)) = "") OrElse (Plan_funk.ConvertToNewCode(koders(i + 2)) = "" AndAlso koders(i + 1) = "000") Then
                                        koders(i) = koders(i + 3)
                                    End If
                                End If
                                DagFraTilLønart += koders(i) & koders(i + 1) & (Plan_funk.ConvertToNewCode(koders(i + 2).ToString)) & ","

                            End If
                            Dim msg As String = ""
                            ' Each qualifying triple becomes its own line in the first free
                            ' sequence slot 1..49. If all 49 slots are taken, the line is silently
                            ' dropped.
                            If DagFraTilLønart <> "" Then
                                msg = "D"
                                Dim sq As Integer = 1
                                Do
                                    If MedarbejderUge(indexbruger, Tjx, sq) Is Nothing Then
                                        If msg = "D" Then
                                            ' Arguments bind by position. Tj fills tjenestenr, the
                                            ' empty tjenestenr fills afdeling, the date digits
                                            ' fill år and Uge fills uge. The trailing comma gives
                                            ' a final empty element, which inserts nothing.
                                            MedarbejderUge(indexbruger, Tjx, sq) = MeetingTimes(Institutionskode, tjenestekode, Tj, tjenestenr, afdeling, Uge, DagFraTilLønart.Split(","), stillingskode, korrektion, overenskomst, lønklasse, løntrin)
                                        End If

                                        If msg = "09" Then

                                            MedarbejderUge(indexbruger, Tjx, sq) = Kort0(Institutionskode, "0", "9", Tj, Startdato, Slutdato, Lønart, Forventetfødsel, Fødsel, Antalbørn, Procent)
                                        End If
                                        Exit Do
                                    End If
                                    sq = sq + 1
                                Loop Until sq > 49
                            End If
                        Next

                    End If
                End If

            Next
        Next
        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.FileName = "SaldiFil_Sydabex_" & DatoHelper.datetodato(CStr(Dat), "").ToShortDateString
        SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim file As String = SaveFileDialog1.FileName
            Dim writer As System.IO.StreamWriter = Nothing
            Try
                ' Passing False overwrites any existing file instead of appending.
                writer = My.Computer.FileSystem.OpenTextFileWriter(file, False)
                ' Output order is users by Navn, then employment slots 1..10, then sequence 1..50.
                ' Row 0 is never written.
                For g = 0 To dsbruger.Tables("Bruger").Rows.Count - 1

                    For tj = 1 To 10
                        For l = 1 To 50
                            If Not MedarbejderUge(g, tj, l) Is Nothing Then
                                writer.WriteLine(MedarbejderUge(g, tj, l))

                            End If
                        Next
                    Next
                Next

                writer.Close()
                MsgBox("Filen er gemt: " & file)
            Catch ex As Exception
                ' On any failure the writer is disposed and only the message is shown. The
                ' exception isn't rethrown.
                If writer IsNot Nothing Then
                    Try
                        writer.Dispose()
                    Catch
                    End Try
                End If
                MsgBox(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' This parses "|"-separated entries, each split on "[", into rows of MTTKoder. ReDim without
    ''' Preserve replaces the caller's array through ByRef, so its old contents are lost. There is
    ''' one row per entry plus one spare. Empty entries leave their row Nothing, and the function
    ''' returns no value. Every non-empty entry needs at least ten "[" parts, or temp(9) throws.
    ''' </summary>
    Public Shared Function MttArts(ByRef MTTKoder As String(,), ByVal MTTKod As String)
        Dim MTTKoderArray() = MTTKod.Split("|")
        ReDim MTTKoder(MTTKoderArray.Count, 22)
        Dim i As Integer = 0
        For i = 0 To MTTKoderArray.Count() - 1

            If MTTKoderArray(i) <> "" Then

                Dim temp() As String = MTTKoderArray(i).Split("[")
                ' Columns don't follow part order. Column 5 takes part 2, columns 3-4 take parts
                ' 3-4, and columns 9-10 take parts 8-9.
                MTTKoder(i, 1) = temp(0)
                MTTKoder(i, 2) = temp(1)
                MTTKoder(i, 3) = temp(3)
                MTTKoder(i, 4) = temp(4)
                MTTKoder(i, 5) = temp(2)
                MTTKoder(i, 6) = temp(5)

                MTTKoder(i, 8) = temp(6)

                MTTKoder(i, 9) = temp(8)
                MTTKoder(i, 10) = temp(9)
                If MTTKoder(i, 10) = "" Then MTTKoder(i, 10) = "SD"
                ' Optional parts 10-21 fill columns 11-22, and missing ones stay Nothing.
                If temp.Length > 10 Then
                    MTTKoder(i, 11) = temp(10)
                End If
                If temp.Length > 11 Then
                    MTTKoder(i, 12) = temp(11)
                End If
                If temp.Length > 12 Then
                    MTTKoder(i, 13) = temp(12)
                End If
                If temp.Length > 13 Then
                    MTTKoder(i, 14) = temp(13)
                End If
                If temp.Length > 14 Then
                    MTTKoder(i, 15) = temp(14)
                End If
                If temp.Length > 15 Then
                    MTTKoder(i, 16) = temp(15)
                End If
                If temp.Length > 16 Then
                    MTTKoder(i, 17) = temp(16)
                End If
                If temp.Length > 17 Then
                    MTTKoder(i, 18) = temp(17)
                End If
                If temp.Length > 18 Then
                    MTTKoder(i, 19) = temp(18)
                End If
                If temp.Length > 19 Then
                    MTTKoder(i, 20) = temp(19)
                End If

                If temp.Length > 20 Then
                    MTTKoder(i, 21) = temp(20)
                End If

                If temp.Length > 21 Then
                    MTTKoder(i, 22) = temp(21)
                End If

                ' Column 20 becomes 0 when it is missing or non-numeric.
                If Not IsNumeric(MTTKoder(i, 20)) Then MTTKoder(i, 20) = 0
                ' Part 7 is a whole percentage turned into a fraction: "25" gives CInt(2500) /
                ' 10000 = 0.25. "33" is replaced by the text "0,33333333333", and non-integer text
                ' throws in CInt.
                If CInt(temp(7)) > 0 Then

                    MTTKoder(i, 7) = CInt(CDbl(temp(7)) * 100) / 10000
                    If temp(7) = "33" Then
                        MTTKoder(i, 7) = "0,33333333333"
                    End If

                Else
                    MTTKoder(i, 7) = 0
                End If
            End If

        Next
    End Function
    ''' <summary>
    ''' This returns "Ja" when any comma entry "plan|from|to|..." has field 0 equal to PlanNr and
    ''' overlaps DatoFra..DatoTil (DatoFra &lt;= to and DatoTil &gt;= from). Entries with ten or
    ''' more fields also need field 9 other than "I". The comparisons are between strings, which
    ''' order correctly for equal-length yyyymmdd values such as "20240108" &lt;= "20240131". An
    ''' empty or Nothing PlanAnsat gives "Nej".
    ''' </summary>
    Public Shared Function Ansat_I_En_Del_Af_PeriodenV1(ByVal PlanNr As String, ByVal PlanAnsat As String, ByVal DatoFra As String, ByVal DatoTil As String)
        Dim Ansat As String = "Nej"
        If Not PlanAnsat Is Nothing AndAlso PlanAnsat <> "" Then
            Dim enkelteansatte As String() = PlanAnsat.Split(",")
            For ia As Integer = 0 To enkelteansatte.Count - 1 Step 1
                Dim enkeltedele As String() = enkelteansatte(ia).Split("|")
                If enkeltedele.Count > 1 AndAlso enkeltedele(0) = PlanNr AndAlso DatoFra <= enkeltedele(2) AndAlso DatoTil >= enkeltedele(1) AndAlso (enkeltedele.Count < 10 OrElse (enkeltedele.Count >= 10 AndAlso enkeltedele(9) <> "I")) Then
                    Ansat = "Ja"
                    Exit For
                End If
            Next
        End If
        Return Ansat
    End Function
    ''' <summary>
    ''' This builds a 128-space record with "D" at index 4. Day entries go in from index 23, each 12
    ''' further on, and the header fields then overwrite at the fixed offsets. Remove plus Insert
    ''' keeps the length at 128 only while pos + length &lt;= 128. A longer value spills over the
    ''' following positions, and one running past 128 throws in Remove.
    ''' </summary>
    Private Shared Function MeetingTimes(ByVal institutionskode As String, ByVal tjenestekode As String, ByVal tjenestenr As String, ByVal afdeling As String, ByVal år As String, ByVal uge As String, ByVal DagFraTilLønart As String(), ByVal stillingskode As String, ByVal korrektion As String, ByVal overenskomst As String, ByVal lønklasse As String, ByVal løntrin As String) As String
        Dim CharLen As Integer = 0
        Dim worktimeSTR As String = New String(" "c, 128)
        Dim type As String = "D"
        worktimeSTR = worktimeSTR.Remove(4, 1).Insert(4, type)
        Dim MittStr As String() = {institutionskode, tjenestekode, tjenestenr, afdeling, år, uge, stillingskode, korrektion, overenskomst, lønklasse, løntrin}
        Dim MeetingTimesArr As Integer() = {0, 5, 6, 11, 15, 19, 109, 117, 118, 123, 126}
        Dim MeetingTime As Integer = 23
        If DagFraTilLønart.Length > 0 Then
            For j As Integer = 0 To DagFraTilLønart.Length - 1
                CharLen = DagFraTilLønart(j).Length
                ' A single entry such as "308001600AB" fills indexes 23-33, and the empty trailing
                ' element at 35 changes nothing.
                worktimeSTR = worktimeSTR.Remove(MeetingTime, CharLen).Insert(MeetingTime, DagFraTilLønart(j))
                '4 dage_ secifik info 4x3=12
                MeetingTime = MeetingTime + 12
            Next
        End If
        For i As Integer = 0 To MittStr.Length - 1
            CharLen = MittStr(i).Length

            ' Header fields are written after the day entries, so an over-long field can overwrite
            ' day text. For example, år "24" fills 15-16, and løntrin at 126 has room for two
            ' characters.
            worktimeSTR = worktimeSTR.Remove(MeetingTimesArr(i), CharLen).Insert(MeetingTimesArr(i), MittStr(i))
        Next
        Return worktimeSTR
    End Function
    ''' <summary>
    ''' This builds a 128-space record whose offsets are 1-based columns, hence the - 1 below.
    ''' </summary>
    Private Shared Function Kort0(ByVal institutionskode As String,
                                   ByVal Kortart As String, ByVal Linje As String,
                                   ByVal tjenestenr As String,
                                   ByVal Startdato As String,
                                   ByVal Slutdato As String,
                                   ByVal Lønart As String,
                                   ByVal Forventetfødsel As String,
                                   ByVal Fødsel As String,
                                   ByVal Antalbørn As String,
                                   ByVal Procent As String) As String

        Dim CharLen As Integer = 0

        Dim worktimeSTR As String = New String(" "c, 128)
        Dim MittStr As String() = {institutionskode, Kortart,
            Linje, tjenestenr, Startdato, Slutdato,
            Lønart, Forventetfødsel, Fødsel, Antalbørn, Procent}

        Dim MeetingTimesArr As Integer() = {1, 5, 6, 7, 12, 18, 24, 27, 33, 39, 42}




        For i As Integer = 0 To MittStr.Length - 1
            CharLen = MittStr(i).Length

            ' For example, Startdato "080124" at column 12 fills indexes 11-16, and Slutdato at
            ' column 18 fills 17-22.
            worktimeSTR = worktimeSTR.Remove(MeetingTimesArr(i) - 1, CharLen).Insert(MeetingTimesArr(i) - 1, MittStr(i))
        Next
        'Kort 0
        Return worktimeSTR
    End Function
End Class
