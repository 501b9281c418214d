' Collects and stores SHF day records, which pair an original date (OrgDate) with a planned date
' (PlannedDat) for an Inst, Afdcode and Tjnr. ReturnFSHDaysRawFromDBTable queries the SHFDays
' table for a list of plan employees over an SHF period. ReturnFSHDays instead filters an SHFDays
' data set already loaded for one user. ReturnFSHDays first calls FindAnsatFromToV2 to get the
' user's employment span and norm value; these then pick the Norm row and cap the last plan day.
' SaveSHFDay updates or inserts one record and then calls CodeToFromDB.DeleteNorm for that
' OrgDate, while both readers return string matrices with OrgDate in column 0 and PlannedDat in
' column 1.
Imports NORNETIX.PersonStructure

Public Class SHFDaysFunctions

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal; Nothing becomes
    ''' an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal txt As String) As String
        If txt Is Nothing Then
            Return ""
        End If
        Return txt.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns a rows-by-5 string matrix of SHFDays records, one set for each entry in data whose
    ''' PlanAnsatSD contains "|02,", over the SHF period that holds DatFrom, widened toward DatTo.
    ''' Column 2 is always "True", column 3 stays Nothing and column 4 is "Inst/Afdcode/Tjnr".
    ''' </summary>
    Public Shared Function ReturnFSHDaysRawFromDBTable(ByVal DatFrom As Integer, ByVal DatTo As Integer, data As Object, Plannr As Integer)
        Dim Shfperiode As SHFDaysFunction.SHFPeriodeStructure
        Shfperiode = SHFDaysFunction.SHFPeriode(DatFrom)
        ' Widening: when DatTo falls after the first period's end, the end moves to the end of
        ' DatTo's period. If that end equals the current one, the end of the period six months
        ' after DatTo is used instead.
        If Shfperiode.DateEnd < DatTo Then
            Dim shfe As Object = SHFDaysFunction.SHFPeriode(DatTo)
            Dim shfperiodeEND As SHFDaysFunction.SHFPeriodeStructure
            shfperiodeEND = shfe
            If Shfperiode.DateEnd <> shfperiodeEND.DateEnd Then
                Shfperiode.DateEnd = shfperiodeEND.DateEnd
            Else
                Dim xdate As Date = DatoHelper.datetodato(DatTo, "")
                Dim shfsfør As Object = SHFDaysFunction.SHFPeriode(DatoHelper.datotodate(xdate.AddMonths(6)))
                Dim shfperiodeEND2 As SHFDaysFunction.SHFPeriodeStructure
                shfperiodeEND2 = shfsfør
                Shfperiode.DateEnd = shfperiodeEND2.DateEnd
            End If

        End If

        ' data is read both through the late-bound object and through this typed list view; both
        ' index the same entries.
        Dim ans As List(Of Get_Broken_Rules.Id1_PlanAnsat) = data
        Dim antxt As String = ""

        ' Null entries and users without "|02," are skipped. Each accepted user adds an
        ' unbracketed clause, and clauses are joined with " or ", e.g. two users give "PlannedDat
        ' >= F and ... tjnr='A' or PlannedDat >= F and ... tjnr='B'". Because And binds tighter
        ' than Or in SQL, each clause stays grouped.
        For i = 0 To data.Count - 1
            If data(i) Is Nothing = False Then
                If InStr(data(i).SingleUser.PlanAnsatSD, "|02,") > 0 Then
                    If antxt <> "" Then
                        antxt &= " or "
                    End If
                    antxt &= " PlannedDat >= " & Shfperiode.DateFrom & " and  PlannedDat <=" & Shfperiode.DateEnd & " and Inst='" & SqlText(ans(i).SingleUser.Inst) & "' and Afdcode='" & SqlText(ans(i).SingleUser.AfsCode) & "' and tjnr='" & SqlText(ans(i).SingleUser.Tjnr) & "'"
                End If
            End If
        Next
        Dim ds As System.Data.DataSet
        Dim sqlstring3 As String
        sqlstring3 = " select * from SHFDays where " & antxt & " order by OrgDate"
        ' With no accepted user the query never runs and ds stays Nothing, so the method returns a
        ' zero-row, five-column array.
        If antxt <> "" Then
            ds = connect_db.SQL_con(sqlstring3, "SHFDays", "SHFDays", Nothing, False, True, "", "")
        End If
        If ds Is Nothing Then
            Return New String(-1, 4) {}
        End If

        ' Staging buffer with room for rows 0 through 10000; the exact-size copy below trims it to
        ' the row count.
        Dim RawStringDBSHFDays(10000, 4) As String

        For x = 0 To ds.Tables("SHFDays").Rows.Count - 1
            RawStringDBSHFDays(x, 0) = ds.Tables("SHFDays").Rows(x)("OrgDate").ToString
            RawStringDBSHFDays(x, 1) = ds.Tables("SHFDays").Rows(x)("PlannedDat").ToString
            ' Boolean True is stored into a String array, so the cell holds "True".
            RawStringDBSHFDays(x, 2) = True
            RawStringDBSHFDays(x, 4) = ds.Tables("SHFDays").Rows(x)("Inst").ToString & "/" & ds.Tables("SHFDays").Rows(x)("Afdcode").ToString & "/" & ds.Tables("SHFDays").Rows(x)("Tjnr").ToString
        Next

        ' Sized from the row count, so an empty result gives a zero-row array.
        Dim RawArrayString(ds.Tables("SHFDays").Rows.Count - 1, 4) As String

        'RawArrayString From DBSHFDays
        For x = 0 To ds.Tables("SHFDays").Rows.Count - 1
            RawArrayString(x, 0) = RawStringDBSHFDays(x, 0)
            RawArrayString(x, 1) = RawStringDBSHFDays(x, 1)
            RawArrayString(x, 2) = RawStringDBSHFDays(x, 2)
            RawArrayString(x, 3) = RawStringDBSHFDays(x, 3)
            RawArrayString(x, 4) = RawStringDBSHFDays(x, 4)
        Next

        Return RawArrayString

    End Function
    'With new norms 

    Public Shared Function ReturnFSHDays(Norm_dato_fraCurrent As Integer, Norm_dato_tilCurrent As Integer, DSshf As DataSet, SingleUser As SingleUser, NormTimerAdminDS As DataSet, SD_NedskrivningsDageFundet As String, Plannr As Integer)

        ' Norm_dato_til is the day after Norm_dato_tilCurrent, e.g. 20240630 becomes 20240701. It
        ' is the reference date for the employment and norm lookups below.
        Dim Norm_dato_til As Integer = DatoHelper.datotodate(DatoHelper.datetodato(Norm_dato_tilCurrent, "").AddDays(1))

        Dim PlanAnsat As String = SingleUser.PlanAnsat
        'finder den første ansættelse med ""|||| tegn i feltet

        'Finder første ansættelse

        Dim AfspLocal As String = SingleUser.AfspLocal

        Dim PlanDayLast As Integer = 19000101
        Dim dato3 As Integer = -1

        Dim NormTidOpsaet As String = "-1"
        Dim dato2 As Integer = 19000101
        Dim timelønnet As String = "1"
        Dim ansfra As Integer = 30000101
        Dim ansTil As Integer = 0
        ' Argument order: the local NormTidOpsaet string goes into the Timelonnet slot and dato3
        ' into the NormTidOpsaet slot. dato3 starts at -1, so the first employment covering the
        ' week is accepted, and it comes back holding that employment's norm value (field 7).
        ' ansfra starts high and ansTil at 0, so any real date replaces them.
        FindAnsatFromToV2(ansfra, ansTil, NormTidOpsaet, DatoHelper.datetodato(Norm_dato_til, ""), dato3, PlanAnsat, SingleUser, Plannr)

        'sidste ansættelse med ingen mindre en 3 norm sisste
        For i = 0 To NormTimerAdminDS.Tables("Norm").Rows.Count - 1
            ' Only Norm rows whose Id1 equals the norm value from FindAnsatFromToV2 are searched.
            ' Tid holds "|"-separated entries of the form from,timelønnet,to, and the first entry
            ' whose range contains Norm_dato_til sets dato2 and timelønnet. Exit For leaves only
            ' the entry loop, so a later matching Norm row can overwrite them; with no match the
            ' defaults 19000101 and "1" remain.
            If dato3 = NormTimerAdminDS.Tables("Norm").Rows(i)("Id1").ToString Then
                Dim Tempstring() As String = NormTimerAdminDS.Tables("Norm").Rows(i)("Tid").ToString.Split("|")
                For i2 = 0 To Tempstring.Count - 1
                    If Tempstring(i2) <> "" Then
                        Dim Tempstring3() As String = Tempstring(i2).ToString.Split(",")

                        If Tempstring3(0) <= Norm_dato_til AndAlso Tempstring3(2) >= Norm_dato_til Then
                            dato2 = Tempstring3(0)
                            timelønnet = Tempstring3(1)
                            Exit For
                        End If
                    End If

                Next

            End If
        Next


        ' StartStopNormtid's result is split on Chr(255); part 0 is the start and part 1 the last
        ' plan day of the norm period.
        Dim TimeArray() As String = Plan_funk.StartStopNormtid(dato2, timelønnet, DatoHelper.datetodato(Norm_dato_til, "")).ToString.Split(Chr(255))
        Dim dato1 As Integer = TimeArray(0)
        PlanDayLast = TimeArray(1)

        ' Caps the last plan day at the employment end. When no employment was found, ansTil is
        ' still 0, so no record passes the date tests below.
        If PlanDayLast > ansTil Then
            PlanDayLast = ansTil
        End If

        Dim RawArray(10000, 3) As String
        Dim raw As Integer
        raw = 0
        For i = 0 To DSshf.Tables("SHFDays").Rows.Count - 1

            ' A row is kept when Tjnr, TopInst and Inst match the user and either OrgDate or
            ' PlannedDat lies between Norm_dato_fraCurrent and PlanDayLast. The text values are
            ' converted and compared with the integers as numbers.
            If (DSshf.Tables("SHFDays").Rows(i)("Tjnr").ToString = SingleUser.Tjnr AndAlso DSshf.Tables("SHFDays").Rows(i)("TopInst").ToString = ParameterGrouddata.TopInst AndAlso DSshf.Tables("SHFDays").Rows(i)("Inst").ToString = SingleUser.Inst AndAlso DSshf.Tables("SHFDays").Rows(i)("OrgDate").ToString >= Norm_dato_fraCurrent AndAlso DSshf.Tables("SHFDays").Rows(i)("OrgDate").ToString <= PlanDayLast) _
            OrElse (DSshf.Tables("SHFDays").Rows(i)("Tjnr").ToString = SingleUser.Tjnr AndAlso DSshf.Tables("SHFDays").Rows(i)("TopInst").ToString = ParameterGrouddata.TopInst AndAlso DSshf.Tables("SHFDays").Rows(i)("Inst").ToString = SingleUser.Inst AndAlso DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString >= Norm_dato_fraCurrent AndAlso DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString <= PlanDayLast) Then
                Dim dX As Date = DatoHelper.datetodato(DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString, "")
                Dim dFirstDay As Date = DatoHelper.datetodato(DSshf.Tables("SHFDays").Rows(i)("OrgDate").ToString, "")
                Dim lok As Boolean = False
                ' lok is True only when PlannedDat is inside the range and OrgDate is at most
                ' three months before it. For example, PlannedDat 20240515 gives a limit of
                ' 20240215, so OrgDate 20240301 yields True and 20240101 yields False. A row kept
                ' only for its OrgDate stays False.
                If DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString >= Norm_dato_fraCurrent AndAlso DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString <= PlanDayLast Then
                    Dim dZ As Date = DatoHelper.datetodato(DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString, "")
                    If DatoHelper.datotodate(dZ.AddMonths(-3)) <= DSshf.Tables("SHFDays").Rows(i)("OrgDate") Then
                        lok = True
                    End If
                End If
                'check if spanning day not to far away

                RawArray(raw, 0) = DSshf.Tables("SHFDays").Rows(i)("OrgDate").ToString
                RawArray(raw, 1) = DSshf.Tables("SHFDays").Rows(i)("PlannedDat").ToString
                ' Column 3 is never filled and stays Nothing in the result.
                RawArray(raw, 2) = lok
                raw += 1

            End If

        Next

        ' raw counts the kept rows; when none were kept this becomes a zero-row array.
        Dim RawArrayString(raw - 1, 3) As String

        'RawArrayString From DSShf
        For x = 0 To raw - 1
            RawArrayString(x, 0) = RawArray(x, 0)
            RawArrayString(x, 1) = RawArray(x, 1)
            RawArrayString(x, 2) = RawArray(x, 2)
            RawArrayString(x, 3) = RawArray(x, 3)
        Next

        Return RawArrayString

    End Function
    ''' <summary>
    ''' Finds in PlanAnsat the first employment for Plannr that overlaps the seven days from
    ''' Datestart and returns its span and values through the ByRef parameters, not as the function
    ''' value. PlanAnsat is a comma-separated list of "|"-separated records: field 0 plan number, 1
    ''' from, 2 to, 3 Timelonnet, 7 norm value, 9 a flag.
    ''' </summary>
    Public Shared Function FindAnsatFromToV2(ByRef AnsatFra As Integer, ByRef AnsatTil As Integer, ByRef Timelonnet As String, Datestart As Date, ByRef NormTidOpsaet As Integer, PlanAnsat As String, SingleUser As SingleUser, Plannr As Integer)
        'TjansatSTRING = id1|dato_fra|dato_til|Timelønnet (altså 1A eller 2A eller 3B)|Afsonansat(J eller N)|F
        Dim Tempstring() As String = ("," & PlanAnsat).Split(",")
        ' The leading comma makes element 0 empty; it and any other record with an empty first
        ' field are skipped.
        For i = 0 To Tempstring.Count - 1
            Dim Tempstring2() As String = Tempstring(i).Split("|")
            If Tempstring2(0) <> "" Then
                If Tempstring2(0) = Plannr Then
                    ' Overlap test: the record starts no later than Datestart plus six days and
                    ' ends no earlier than Datestart.
                    If Tempstring2(1) <= DatoHelper.datotodate(Datestart.AddDays(6)) AndAlso Tempstring2(2) >= DatoHelper.datotodate(Datestart) Then

                        Dim id1 As Integer = SingleUser.Id1
                        ' A record with ten or more fields whose field 9 is "I" ends the whole
                        ' search, leaving every ByRef value unchanged.
                        If Tempstring2.Length >= 10 Then
                            If Tempstring2.Length < 10 OrElse Tempstring2(9) = "I" Then
                                Exit For
                            End If
                        End If
                        Dim NormvaerdiOpsatLocal As Integer = -1
                        ' Norm value: records with seven or fewer fields count as 1; otherwise
                        ' field 7 is used, with "" read as 1 and "0" read as -1.
                        If Tempstring2.Count <= 7 Then 'hvis der kun er halvlængde så vær der tel som default
                            NormvaerdiOpsatLocal = 1
                        Else
                            If Tempstring2(7) = "" Then
                                Tempstring2(7) = 1
                            End If
                            If Tempstring2(7) = "0" Then
                                Tempstring2(7) = -1
                            End If
                            NormvaerdiOpsatLocal = CInt(Tempstring2(7))
                        End If

                        ' Accepted when NormTidOpsaet is still -1, or when Timelonnet and the norm
                        ' value match and the record directly adjoins the span found so far
                        ' (starting the day after AnsatTil or ending the day before AnsatFra).
                        ' Only records with at least eight fields then set the values and widen
                        ' the span.
                        If (Timelonnet = Tempstring2(3) AndAlso NormTidOpsaet = NormvaerdiOpsatLocal AndAlso DatoHelper.datetodato(AnsatTil, "") = DatoHelper.datetodato(Tempstring2(1), "").AddDays(-1)) OrElse (Timelonnet = Tempstring2(3) AndAlso NormTidOpsaet = NormvaerdiOpsatLocal AndAlso DatoHelper.datetodato(AnsatFra, "") = DatoHelper.datetodato(Tempstring2(2), "").AddDays(1)) OrElse NormTidOpsaet = -1 Then

                            If Tempstring2.Count >= 8 Then

                                NormTidOpsaet = NormvaerdiOpsatLocal
                                Timelonnet = Tempstring2(3)
                                'Finder også slutdato
                                If Tempstring2(2) > AnsatTil Then
                                    AnsatTil = Tempstring2(2)
                                End If
                                'finder den ansættelse der begynder i
                                If Tempstring2(1) < AnsatFra Then
                                    AnsatFra = Tempstring2(1)
                                End If
                            End If

                        End If
                        'Finder evt flere ansættelser der er union i

                        Dim TempstringUnion() As String = ("," & PlanAnsat).Split(",")
                        ' Backward merge: earlier records whose field 7 equals the norm value
                        ' widen the span. The first record with seven or fewer fields, an empty
                        ' field 7 or a different norm stops it, and Plannr and dates are not
                        ' checked. Example:
                        ' "5|20240101|20240630|1A|J|x|x|2,5|20240701|20241231|1A|J|x|x|2" with
                        ' Datestart 20240801 matches the second record, then the first extends
                        ' AnsatFra to 20240101.
                        For i3 = i To 0 Step -1
                            Dim tempUnions() As String = TempstringUnion(i3).Split("|")
                            If tempUnions(0) <> "" Then 'hvis tom stoppe søgning
                                If i3 <> i Then
                                    If tempUnions.Length <= 7 OrElse tempUnions(7) = "" OrElse NormTidOpsaet <> tempUnions(7) Then
                                        Exit For 'Hvis Norm ikke staemmer så ud af for next søger ikke mere
                                    Else
                                        If tempUnions(2) > AnsatTil Then
                                            AnsatTil = tempUnions(2)
                                        End If
                                        'finder den ansættelse der begynder i
                                        If tempUnions(1) < AnsatFra Then
                                            AnsatFra = tempUnions(1)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Forward merge runs the same way over later records and also stops at a
                        ' non-numeric field 7.
                        For i4 = i + 1 To UBound(TempstringUnion)

                            Dim tempUnions() As String = TempstringUnion(i4).Split("|")
                            If tempUnions(0) <> "" Then
                                If i4 <> i Then
                                    If tempUnions.Length <= 7 OrElse IsNumeric(tempUnions(7)) = False OrElse NormTidOpsaet <> tempUnions(7) Then
                                        Exit For 'Hvis Norm ikke staemmer så ud af for next søger ikke mere
                                    Else
                                        If tempUnions(2) > AnsatTil Then
                                            AnsatTil = tempUnions(2)
                                        End If
                                        'finder den ansættelse der begynder i
                                        If tempUnions(1) < AnsatFra Then
                                            AnsatFra = tempUnions(1)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Only the first matching record is processed.
                        Exit For
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Lookup key is OrgDate, Inst, Afdcode and Tjnr; TopInst is not part of it. Exactly one
    ''' existing row is updated with the planned date, plan day range, the logged-on user's Id1 and
    ''' the current time, while zero or several rows lead to an insert.
    ''' </summary>
    Public Shared Sub SaveSHFDay(Lnogle As String, UserID As Integer, TopInst As String, Inst As String, AfdCode As String, Tjnr As String, OrgDate As Integer, PlannedDat As Integer, plannr As Integer, PlanDayFirst As Integer, PlanDayLast As Integer)

        Dim ds As System.Data.DataSet
        Dim sqlstring As String
        sqlstring = "select * from SHFDays where OrgDate = " & OrgDate & " and Inst = '" & SqlText(Inst) & "' and Afdcode =  '" & SqlText(AfdCode) & "' and tjnr = '" & SqlText(Tjnr) & "'  " & " order by OrgDate"

        ds = connect_db.SQL_con(sqlstring, "SHFDays", "SHFDays", Nothing, False, True, "", "")
        If ds.Tables("SHFDays").Rows.Count = 1 Then
            connect_db.SQL_command("Update SHFDays Set PlanDayFirst = " & PlanDayFirst & ",PlanDayLast = " & PlanDayLast & ", PlannedDat = '" & PlannedDat & "', PlannerUserID = '" & Plan_funk.Logon_user.Id1 & "', PlannerDatetime = '" & DateTime.Now & "' where Id1 = " & ds.Tables("SHFDays").Rows(0)("Id1"), "", Nothing, True, "")
        Else
            connect_db.SQL_command("INSERT INTO SHFDays (Lnogle,UserID,TopInst,Inst,AfdCode,Tjnr, OrgDate,PlannedDat,PlannerUserID,PlannerDatetime,PlanDayFirst,PlanDaylast) VALUES('" & SqlText(Lnogle) & "'," & UserID & ",'" & SqlText(TopInst) & "','" & SqlText(Inst) & "','" & SqlText(AfdCode) & "','" & SqlText(Tjnr) & "'," & OrgDate & "," & PlannedDat & "," & Plan_funk.Logon_user.Id1 & ",'" & DateTime.Now & "','" & PlanDayFirst & "','" & PlanDayLast & "')", "", Nothing, True, "")
        End If
        ' After the write, DeleteNorm is called for this user, plan number, Tjnr and AfdCode with
        ' OrgDate as both ends of the range.
        CodeToFromDB.DeleteNorm(UserID, OrgDate, OrgDate, plannr, Tjnr, AfdCode, True, False, False, False)


    End Sub
End Class
