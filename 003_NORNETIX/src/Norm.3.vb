' Part of the shared Norm class that works out an employee's norm data for a plan and date, loads
' saved norm results and work rules from the database, and measures how far a run of employment
' entries with one norm setting reaches. GetPeriodeDataV2 merges the employment entries, the
' agreement table returned by FindNorm_Overenskomst, the local overrides and the salary-system
' entries into ByRef outputs. It also fills a date horizon, so callers stepping forward through
' dates only recompute once that horizon is reached. The database readers return DataSets filtered
' by ParameterGrouddata.Lokalnogle, plan, period and a recency window. findNormFromDBDat picks a
' stored result out of such a DataSet by exact JSON match. State shared across calls lives in
' ParameterGrouddata and in SallarySortCache, which is keyed by the SD agreement code.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports Independentsoft.Exchange
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.Cryptography
Imports Calendar.DayView
Imports System.Deployment.Application
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.UI
Imports Microsoft.IdentityModel.JsonWebTokens
Imports System.Net.Http
Imports System.ServiceModel.Security
Imports System.Web
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Newtonsoft.Json
Imports System.Web.UI.WebControls.WebControl
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.Collections.Concurrent
Partial Public Class Norm

    ''' <summary>
    ''' Fills the ByRef outputs for date Dat, which is an integer date also passed to datetodato.
    ''' Normtimer_frem_til_dato acts as a horizon: the caller passes back the value from the
    ''' previous call, and nothing is recomputed while Dat is below it. On recompute, the horizon is
    ''' set to the matching employment entry's end and then lowered by every agreement or override
    ''' boundary met. List must expose Clear and Add. SallarySort and the other outputs keep their
    ''' old values whenever no source sets them.
    ''' </summary>
    Public Shared Sub GetPeriodeDataV2(ByVal Dat As Integer, ByVal SingleUser As SingleUser, ByVal IkkeHelligdageFraPlan As String, ByRef Normtimer_frem_til_dato As Integer, ByRef Normtimer_ansat As Decimal, ByRef NedskrivHelligdage As Integer, ByRef Overenskomst As Integer, ByRef OverenskomstHelligdage As Integer, ByRef IkkeHelligdageForOverenskomst As String, ByRef List As Object, ByVal AfspLocal As String, ByRef OverenskomstSD As String, ByRef SallarySort() As DataRow, ByVal Plannr As String, Optional ByVal AutoPlanner As Boolean = False)
        Dim DatPrint As String
        DatPrint = datetodato(Dat, "")
        Dim CurDato As Integer = Dat
        Dim AnsatSD As String = ""
        AnsatSD = SingleUser.PlanAnsatSD

        Dim PlanAnsatList() As String
        Dim PlanAnsatSDList() As String
        If SingleUser.FromDepNormP <> "" Then
            Dim PlanAnsatArr() As String = PlanAnsatRowAt(SingleUser.PlanAnsat.ToString, Plannr, CurDato).Split("|")
            ' With FromDepNormP set, the employment list is replaced by one entry for this plan
            ' that spans the whole calendar and carries fields 4 to 8 of the entry for this plan
            ' on Dat, or of the first entry when none covers it.
            ' That entry must therefore have at least nine "|" fields.
            SingleUser.PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, Plannr & "|" & 19000101 & "|" & 30000101 & "|0|" & PlanAnsatArr(4) & "|" & PlanAnsatArr(5) & "|" & PlanAnsatArr(6) & "|" & PlanAnsatArr(7) & "|" & PlanAnsatArr(8) & "|M", SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)
        Else
            ' Without FromDepNormP, the stored employment list is rebuilt from the SD entries,
            ' institution, department code and Plustid before it is scanned.
            SingleUser.PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, SingleUser.PlanAnsat.ToString, SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)
        End If
        ' PlanAnsat is split without trimming, so leading or trailing commas give empty entries,
        ' which the loop below skips. PlanAnsatSD is trimmed of commas before splitting.
        PlanAnsatList = SingleUser.PlanAnsat.Split(",")
        PlanAnsatSDList = SingleUser.PlanAnsatSD.Trim(",").Split(",")

        ' The recompute runs only when the horizon has been reached. If no entry of this plan
        ' covers Dat, Normtimer_ansat stays 0 and the horizon is left unchanged, so the next call
        ' recomputes again.
        If CurDato >= Normtimer_frem_til_dato Then
            Normtimer_ansat = 0

            ' Entries are not exited on a match. If several entries of the plan cover Dat, each
            ' one rewrites the outputs, and the last one wins.
            For TimelonNettoIAnsatNum = 0 To PlanAnsatList.Count - 1
                If PlanAnsatList(TimelonNettoIAnsatNum) <> "" Then
                    Dim PlanAnsatData() As String
                    PlanAnsatData = PlanAnsatList(TimelonNettoIAnsatNum).Split("|")
                    If PlanAnsatData(0) = Plannr Then
                        ' The Integer-to-String comparisons are numeric, because VB converts the
                        ' field to a number. Fields 1 and 2 must therefore hold numeric start and
                        ' end dates.
                        If CurDato >= PlanAnsatData(1) AndAlso CurDato <= PlanAnsatData(2) Then

                            Normtimer_frem_til_dato = PlanAnsatData(2)
                            If PlanAnsatData.Count >= 6 AndAlso SingleUser.FromDepNormP = "" Then
                                ' Field 5 has its dot replaced by a comma before the implicit
                                ' conversion to Decimal, so the text is read with a comma as the
                                ' decimal mark.
                                Normtimer_ansat = PlanAnsatData(5).Replace(".", ",")
                            Else
                                ' With FromDepNormP set, or with fewer than six fields, the factor
                                ' is fixed at 1. An SD entry further down can still replace it.
                                Normtimer_ansat = 1
                            End If
                            If PlanAnsatData.Count >= 7 AndAlso PlanAnsatData(6) <> "" Then
                                NedskrivHelligdage = PlanAnsatData(6)
                            Else
                                NedskrivHelligdage = 0
                            End If

                            Dim overenskomstByDate As String
                            ' The agreement lookup returns a "|"-separated record. Fields 3, 4, 5
                            ' and 9 feed the agreement outputs. Field 7 holds a "#"-separated
                            ' table whose entries are "¤"-joined, and their first part is
                            ' ":"-separated with start and end dates in positions 2 and 3.
                            overenskomstByDate = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, SingleUser.PlanAnsat, CurDato, False, IkkeHelligdageFraPlan, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, SingleUser).ToString
                            Dim overenskomstByDateArr() As String = overenskomstByDate.Split("|")
                            Overenskomst = overenskomstByDateArr(3)
                            OverenskomstHelligdage = overenskomstByDateArr(4)
                            IkkeHelligdageForOverenskomst = overenskomstByDateArr(5)
                            OverenskomstSD = overenskomstByDateArr(9)
                            Dim AfspLocalList() As String = AfspLocal.Split("#")
                            Dim tableData As String = ""
                            Dim fromOverenskomstTable As String = ""
                            Dim OverenskomstArr() As String = overenskomstByDateArr(7).Split("#")
                            For I = 0 To OverenskomstArr.Length - 1
                                Dim OverenskomstArr2() As String = OverenskomstArr(I).Split("¤")
                                If OverenskomstArr(I) <> "" Then

                                    Dim ArrSplit() As String = OverenskomstArr2(0).Split(":")
                                    ' An agreement row that starts after Dat pulls the horizon
                                    ' down to its start, so the next call recomputes when that row
                                    ' takes effect.
                                    If CInt(ArrSplit(2)) < Normtimer_frem_til_dato AndAlso CInt(ArrSplit(2)) > Dat Then
                                        Normtimer_frem_til_dato = ArrSplit(2)
                                    End If
                                    ' Only rows whose range covers Dat are copied into the working
                                    ' table, and their end also caps the horizon.
                                    If Dat >= CInt(ArrSplit(2)) AndAlso Dat <= CInt(ArrSplit(3)) Then
                                        If ArrSplit(3) < Normtimer_frem_til_dato Then
                                            Normtimer_frem_til_dato = ArrSplit(3)
                                        End If
                                        fromOverenskomstTable &= OverenskomstArr2(0) & "¤" & OverenskomstArr2(1) & "#"
                                    End If
                                End If
                            Next
                            tableData = fromOverenskomstTable


                            ' Each local override is ":"-separated as plan, agreement number, key,
                            ' T or P flag, start and end. Its start lowers the horizon the same
                            ' way as agreement rows do.
                            For I = 0 To AfspLocalList.Length - 1
                                If AfspLocalList(I) <> "" Then
                                    Dim Arr As String() = AfspLocalList(I).Split(":")
                                    If Arr(4) < Normtimer_frem_til_dato AndAlso Arr(4) > Dat Then
                                        Normtimer_frem_til_dato = Arr(4)
                                    End If
                                    ' The end check is not tied to plan, agreement or coverage of
                                    ' Dat, so any override end below the horizon lowers it.
                                    If Arr(5) < Normtimer_frem_til_dato Then
                                        Normtimer_frem_til_dato = Arr(5)
                                    End If
                                    If Arr(0) = Plannr AndAlso Overenskomst = Arr(1) AndAlso Dat >= CInt(Arr(4)) AndAlso Dat <= CInt(Arr(5)) Then

                                        ' For a matching override on key K with flag P, every
                                        ' occurrence of "K:T:" in the table becomes "K:P:". Flag T
                                        ' reverses this. Because Replace works on the whole
                                        ' string, all rows carrying that key flip.
                                        If InStr(tableData, Arr(2) & ":T" & ":") > 0 AndAlso Arr(3) = "P" Then
                                            tableData = tableData.Replace(Arr(2) & ":T" & ":", Arr(2) & ":" & Arr(3) & ":")
                                        End If
                                        If InStr(tableData, Arr(2) & ":P" & ":") > 0 AndAlso Arr(3) = "T" Then
                                            tableData = tableData.Replace(Arr(2) & ":P" & ":", Arr(2) & ":" & Arr(3) & ":")
                                        End If
                                    End If
                                End If
                            Next


                            ' List is rebuilt from the table. Each row marked ":T:" contributes
                            ' its second "¤" part, then "*", then its key. The ":T:" test looks at
                            ' the whole row text, not only the key part.
                            List.clear
                            Dim ArrX = tableData.Trim("#").Split("#")
                            For I = 0 To ArrX.Length - 1
                                Dim Arr2 = ArrX(I).Split("¤")
                                If InStr(ArrX(I), ":T" & ":") > 0 Then
                                    Dim Arr3 = Arr2(0).Split(":")
                                    List.Add(Arr2(1) & "*" & Arr3(0))
                                End If
                            Next

                            ' SD entries are "|"-separated as start, end, an unnamed field, a
                            ' factor and an SD agreement code. A covering entry overrides the
                            ' agreement code and the factor, and caps the horizon. Later covering
                            ' entries win.
                            For I = 0 To PlanAnsatSDList.Length - 1
                                If PlanAnsatSDList(I) <> "" Then
                                    Dim Arr = PlanAnsatSDList(I).Split("|")
                                    If CurDato >= Arr(0) AndAlso CurDato <= Arr(1) Then

                                        OverenskomstSD = Arr(4)
                                        ' The factor field is read as one digit, a comma, then
                                        ' four digits. For example, "09250" gives "0,9250", which
                                        ' is 0.925 under comma decimals. The field needs at least
                                        ' five characters.
                                        Normtimer_ansat = Arr(3).Substring(0, 1) & "," & Arr(3).Substring(1, 4)
                                        If Arr(1) < Normtimer_frem_til_dato Then
                                            Normtimer_frem_til_dato = Arr(1)

                                        End If
                                    End If
                                End If
                            Next


                            ' When no SD code was found, the field still reads "0". These checks
                            ' then map set combinations of agreement number and NedskrivHelligdage
                            ' to fixed codes. After one of them matches, later checks see a
                            ' non-"0" value and are skipped. Any other combination stays "0".
                            If OverenskomstSD = "0" AndAlso Overenskomst = 3 AndAlso NedskrivHelligdage = 2 Then
                                OverenskomstSD = "33217"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 3 AndAlso NedskrivHelligdage = 1 Then
                                OverenskomstSD = "33226"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 1 Then
                                OverenskomstSD = "33306"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 2 Then
                                OverenskomstSD = "33304"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 7 AndAlso NedskrivHelligdage = 2 Then
                                OverenskomstSD = "33321"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 14 Then
                                OverenskomstSD = "33223"
                            End If
                            If OverenskomstSD = "0" AndAlso Overenskomst = 15 Then
                                OverenskomstSD = "33403"
                            End If
                            Dim AgreementIDs As String = ""
                            If OverenskomstSD <> "0" OrElse OverenskomstSD <> "" Then
                                AgreementIDs = NormClassSD.GetAgreementsIDs(OverenskomstSD)
                            End If
                            ' Agreement IDs arrive ";"-separated. An empty result skips
                            ' salary-sort selection, so SallarySort keeps its incoming value.
                            If AgreementIDs.ToString <> "" Then
                                Dim Agrfilter As String = ""
                                Dim AgrIDArr() As String = AgreementIDs.Trim(";").Split(";")
                                For N = 0 To AgrIDArr.Length - 1
                                    If AgrIDArr(N) <> "" Then
                                        If Agrfilter <> "" Then Agrfilter &= " or "
                                        ' DataTable filter syntax gives AND precedence over OR.
                                        ' Each ID therefore adds two alternatives: the ID with a
                                        ' "caf(0," factor, or the ID with any postfix other than
                                        ' "¤2".
                                        Agrfilter &= "AGREEMENTID = " & AgrIDArr(N) & " AND (FACTORS LIKE '%caf(0,%') or AGREEMENTID = " & AgrIDArr(N) & " and Postfix <> '¤2' "
                                    End If
                                Next

                                ' Supplementary definitions add the same pair of alternatives for
                                ' every ID they name, using a "clf(SUPLLISTID," factor pattern.
                                ' One ID can collect several such clauses.
                                If ParameterGrouddata.Agreement_supl_def_Row.Length > 0 Then
                                    For N = 0 To ParameterGrouddata.Agreement_supl_def_Row.Length - 1
                                        Dim AgreementID As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("AGREEMENTID")
                                        Dim SUPLLISTID As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("SUPLLISTID")
                                        Dim FACTORS As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("FACTORS")
                                        Dim VALIDITYSTART As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("VALIDITYSTART")
                                        Dim VALIDITYEND As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("VALIDITYEND")
                                        Dim PDCDELETED As Object = ParameterGrouddata.Agreement_supl_def_Row(N).Item("PDCDELETED")
                                        For NN = 0 To AgrIDArr.Length - 1
                                            If AgrIDArr(NN) <> "" Then
                                                If AgreementID = AgrIDArr(NN) Then
                                                    If Agrfilter <> "" Then Agrfilter &= " or "

                                                    Agrfilter += "AGREEMENTID = " & AgrIDArr(NN) & "  AND (FACTORS LIKE '%clf(" & SUPLLISTID & ",%') or AGREEMENTID = " & AgrIDArr(NN) & " and Postfix <> '¤2'"

                                                End If
                                            End If
                                        Next
                                    Next
                                End If


                                Dim SallarySortRows As DataRow()
                                If String.IsNullOrEmpty(OverenskomstSD) Then
                                    SallarySortRows = ParameterGrouddata.SallarySort.Tables(0).Select(Agrfilter, " SALARYSORT, AGREEMENTID DESC, POSTFIX DESC, PREFIX")
                                Else
                                    ' The cache is keyed only by the SD code. A later call with
                                    ' the same code reuses the rows selected first, even if the
                                    ' supplementary rows have changed since. An empty code
                                    ' bypasses the cache.
                                    If Not SallarySortCache.TryGetValue(OverenskomstSD, SallarySortRows) Then
                                        SallarySortRows = ParameterGrouddata.SallarySort.Tables(0).Select(Agrfilter, " SALARYSORT, AGREEMENTID DESC, POSTFIX DESC, PREFIX")
                                        SallarySortCache(OverenskomstSD) = SallarySortRows
                                    End If
                                End If
                                ' An empty selection leaves the caller's SallarySort untouched.
                                ' Otherwise the caller receives a shallow copy of the array, so
                                ' the cached array itself is not handed out.
                                If SallarySortRows.Length > 0 Then
                                    SallarySort = SallarySortRows.Clone
                                End If
                            End If
                        End If
                    End If
                End If
            Next

        End If

    End Sub


    ''' <summary>
    ''' Returns Nothing when norm storage in the database is switched off. Otherwise it returns a
    ''' DataSet with a "Rules" table of saved work rules. The local key is taken from
    ''' ParameterGrouddata.Lokalnogle, not from the Lnogle argument.
    ''' </summary>
    Public Shared Function getWorkRulesFromDbForId1s(ByVal Id1s As String, ByVal Plannr As Integer, ByVal Lnogle As String, ByVal DatFrom As Integer, ByVal DatTo As Integer)
        If Not ParameterGrouddata.GetNormDB Then Return Nothing

        ' Only rules saved within the last 17 days are read. The machine-name check sets the same
        ' value.
        Dim Dayback As Integer = -17

        If InStr(Environment.MachineName.ToString.ToLower, "presa") > 0 Then
            Dayback = -17
        End If
        Dim IdList As New List(Of String)
        ' Id1s is "-"-separated. Only parts that parse as Long are kept, and each is re-rendered
        ' from the parsed number, so the IN list holds digits only. A list such as "-12-x-7-"
        ' yields "12,7".
        For Each IdPart As String In Id1s.Trim("-").Split("-")
            Dim IdValue As Long
            If Long.TryParse(IdPart, IdValue) Then IdList.Add(IdValue.ToString)
        Next
        Dim ds As New DataSet
        ' A row qualifies only if its saved period covers the whole span from DatFrom to DatTo.
        ' Single quotes in the key are doubled to keep the string literal intact.
        ds = connect_db.SQL_con("Select * From workRulesSaved Where UserID In (" & String.Join(",", IdList) & " ) And Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' And aplan = " & Plannr & " And startPeriode <= " & DatFrom & " And endPeriode >= " & DatTo & " And Dat >= " & datotodate(Date.Now.AddDays(Dayback)), "Rules", "workrules", Nothing, False, True, "", "")
        Dim AntalRecords As Integer = ds.Tables("Rules").Rows.Count
        Return ds

    End Function

    ''' <summary>
    ''' Returns Nothing when norm storage is off. Otherwise it returns a DataSet whose "Norm" table
    ''' holds saved norm rows for the plan whose period contains Dat and that were saved within the
    ''' recency window.
    ''' </summary>
    Public Shared Function GetNormForPlan(ByVal Plannr As Integer, ByVal Lnogle As String, ByVal Dat As Integer)
        If Not ParameterGrouddata.GetNormDB Then Return Nothing

        Dim ds As New DataSet
        Dim Dayback As Integer = -6

        If InStr(Environment.MachineName.ToString.ToLower, "presa") > 0 Then
            Dayback = -6
        End If

        ' One specific local key widens the recency window from 6 to 180 days.
        If ParameterGrouddata.Lokalnogle = "GALNELIA_VJ_AS01TT" Then
            Dayback = -180
        End If
        ds = connect_db.SQL_con("Select  * from normTimer where  Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and  aplan = " & Plannr & " and startPeriode <= " & Dat & " and endPeriode >= " & Dat & "  and Dat >=  " & datotodate(Date.Now.AddDays(Dayback)), "Norm", "NormDB", Nothing, False, True, "", "")
        Dim AntalRecords As Integer = ds.Tables("Norm").Rows.Count
        Return ds
    End Function

    ''' <summary>
    ''' Looks up a stored norm result in a DataSet that has Input and result columns and returns it
    ''' as a ReturnStruct. It returns Nothing if ds is Nothing or if no row matches.
    ''' </summary>
    Public Shared Function findNormFromDBDat(ByVal ds As Dataset,ByVal UserID As Integer, ByVal startPeriode As Integer, ByVal PlanAnsat As String, ByVal PlanAnsatSD As String, ByVal Lnogle As String, ByVal Plannr As Integer, ByVal TopInst As String, ByVal Inst As String, ByVal AfsCode As String, ByVal Plustid As String)
        If ds Is Nothing Then Return Nothing

        ' The employment list is rebuilt the same way as in GetPeriodeDataV2, so the serialized
        ' input matches how it was built when stored.
        PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, PlanAnsat.ToString, PlanAnsatSD.ToString, TopInst.ToString, Inst.ToString, AfsCode.ToString, Plustid.ToString)

        Dim InputString1 As InputStringNorm
        InputString1.PlanAnsat = PlanAnsat.Trim(",")
        InputString1.PlanAnsatSD = PlanAnsatSD.Trim(",")

        ' The match below is an exact string comparison against the stored Input column. Any
        ' difference in field content, comma trimming or serialization format means no row is
        ' found.
        Dim OutputStringJSON = JsonConvert.SerializeObject(InputString1)


        Dim FilterString As String = " UserID = " & UserID & " and startPeriode <= " & startPeriode & " and endPeriode >= " & startPeriode & " and Input = '" & OutputStringJSON & "'"
        Dim ResultRowArr As DataRow() = ds.Tables(0).Select(FilterString)
        If ResultRowArr.Length > 0 Then

            ' With several matches, only the first row in table order is used. Its result column
            ' must hold JSON for ReturnStruct.
            Return JsonConvert.DeserializeObject(Of ReturnStruct)(ResultRowArr(0).Item("result"))
        Else
            For I = 0 To ds.Tables(0).Rows.Count - 1
                Dim InputStringTemp = ds.Tables(0).Rows(I).Item("Input")
                Dim UserIDtemp = ds.Tables(0).Rows(I).Item("UserID")
                Dim startPeriodetemp = ds.Tables(0).Rows(I).Item("UserID")
            Next


            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Widens AnsatFra and AnsatTil to cover a run of neighbouring employment entries of the plan
    ''' that share one norm setting around the week starting at Datestart. Timelonnet and
    ''' NormTidOpsaet are updated along the way. Results travel only through the ByRef arguments,
    ''' and the function itself returns Nothing.
    ''' </summary>
    Public Shared Function FindAnsatFromToV2(ByRef AnsatFra As Integer, ByRef AnsatTil As Integer, ByRef Timelonnet As String, ByVal Datestart As Date, ByRef NormTidOpsaet As Integer, ByVal PlanAnsat As String, ByVal SingleUser As SingleUser, ByVal Plannr As Integer)

        ' A comma is prepended, so index 0 is an empty entry and real entries start at 1. The
        ' backward scan relies on this indexing.
        Dim Arr() As String = ("," & PlanAnsat).Split(",")
        For I = 0 To Arr.Count - 1
            Dim Arr2() As String = Arr(I).Split("|")
            If Arr2(0) <> "" Then
                If Arr2(0) = Plannr Then
                    ' An entry qualifies when its range overlaps the seven days from Datestart
                    ' through Datestart plus 6. Only the first qualifying entry is handled,
                    ' because of the Exit For at the end.
                    If Arr2(1) <= datotodate(Datestart.AddDays(7 - 1)) AndAlso Arr2(2) >= datotodate(Datestart) Then

                        Dim MySingleUser = SingleUser.Id1

                        ' An entry with at least ten fields whose field 9 is "I" ends the search
                        ' with the outputs unchanged.
                        If Arr2.Length >= 10 Then
                            If Arr2.Length < 10 OrElse Arr2(9) = "I" Then
                                Exit For
                            End If
                        End If
                        ' An entry's norm setting is field 7. It becomes 1 when the field is
                        ' missing or empty, and -1 when the field is "0".
                        Dim TempNormTidOpsaet As Integer = -1
                        If Arr2.Count <= 7 Then
                            TempNormTidOpsaet = 1
                        Else
                            If Arr2(7) = "" Then Arr2(7) = "1"
                            If Arr2(7) = "0" Then Arr2(7) = "-1"
                            TempNormTidOpsaet = CInt(Arr2(7))
                        End If

                        ' AndAlso binds tighter than OrElse. The entry is taken if it matches
                        ' Timelonnet and the setting and starts the day after AnsatTil, or matches
                        ' and ends the day before AnsatFra, or if NormTidOpsaet is still -1. Day
                        ' steps go through Date values, so month ends are handled.
                        If Timelonnet = Arr2(3) AndAlso NormTidOpsaet = TempNormTidOpsaet AndAlso datetodato(AnsatTil, "") = datetodato(Arr2(1), "").AddDays(-1) OrElse (Timelonnet = Arr2(3) AndAlso NormTidOpsaet = TempNormTidOpsaet AndAlso datetodato(AnsatFra, "") = datetodato(Arr2(2), "").AddDays(1) OrElse NormTidOpsaet = -1) Then   ' (kommer hvis traditions skift midt i ugen, så vi fortsatte op)


                            ' Adoption also needs at least eight fields. Shorter entries pass the
                            ' test but change nothing.
                            If Arr2.Count >= 8 Then
                                NormTidOpsaet = TempNormTidOpsaet
                                Timelonnet = Arr2(3)
                                If Arr2(2) > AnsatTil Then
                                    AnsatTil = Arr2(2)
                                End If
                                If Arr2(1) < AnsatFra Then
                                    AnsatFra = Arr2(1)
                                End If
                            End If
                        End If
                        Dim Arr2x() As String = ("," & PlanAnsat).Split(",")
                        ' This walks back from the found entry through earlier list positions,
                        ' without checking the plan number. Each earlier entry whose raw field 7
                        ' equals NormTidOpsaet stretches the range. The first entry with no field
                        ' 7 or a different value stops the walk, while empty entries are skipped.
                        For N = I To 0 Step -1
                            Dim Arr3 As String() = Arr2x(N).Split("|")
                            If Arr3(0) <> "" Then
                                If N <> I Then
                                    ' Field 7 is compared as stored here, without the empty-to-1
                                    ' and "0"-to--1 mapping used for the found entry.
                                    If Arr3.Length > 7 AndAlso Arr3(7) <> "" Then
                                        If NormTidOpsaet = Arr3(7) Then
                                            If Arr3(2) > AnsatTil Then
                                                AnsatTil = Arr3(2)
                                            End If
                                            If Arr3(1) < AnsatFra Then
                                                AnsatFra = Arr3(1)
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        ' This walks forward the same way. Here field 7 must be numeric. For
                        ' example, if the found entry and the next two carry 2 but the third
                        ' carries 3, AnsatTil reaches the end of the second neighbour.
                        For N = I + 1 To Arr2x.Length - 1
                            Dim Arr3 As String() = Arr2x(N).Split("|")

                            If Arr3(0) <> "" Then
                                If N <> I Then
                                    If Arr3.Length > 7 AndAlso IsNumeric(Arr3(7)) Then
                                        If NormTidOpsaet = Arr3(7) Then
                                            If Arr3(2) > AnsatTil Then
                                                AnsatTil = Arr3(2)
                                            End If
                                            If Arr3(1) < AnsatFra Then
                                                AnsatFra = Arr3(1)
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' The loop stops after the first overlapping entry of the plan, so later
                        ' entries of the same plan are never examined as starting points.
                        Exit For
                    End If
                End If
            End If
        Next
    End Function


End Class
