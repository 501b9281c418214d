' Shared settings and reference data for the whole process, filled by three loaders and read
' elsewhere through the shared fields. loadGrundData reads users, per-PC plan rights, plans,
' rooms, departments, payment groups and norm periods for the current Lokalnogle from the database
' into arrays, with their counts kept in the max fields. Load_Agreements_and_SallarySort fetches
' holiday, shift-add, agreement and salary-sort tables through a SOAP rules service (GetDataset)
' and builds dictionaries and hash sets for fast lookup. Load_UserCodeDBFromDate reads a date and
' a norm flag, then asks a second service for the user-code database name and address.
' AllowedToSeePlan depends on LockCrossPlansPCAllow, so loadGrundData must have run before it.
Imports System.IO
Imports Newtonsoft.Json

Public Class ParameterGrouddata
    ''' <summary>
    ''' Except MaxRowsbruger, these are set by loadGrundData: maxnavne, maxrum, MaxAfd and MaxBet
    ''' hold row counts, but MaxPlaner holds the highest plan id, which can exceed the number of
    ''' plans.
    ''' </summary>
    Public Shared MaxRowsbruger, maxnavne, maxrum, MaxAfd, MaxBet, MaxPlaner As Integer
    ''' <summary>
    ''' loadGrundData resizes this to one row per user, plus a last row that stays empty, with 19
    ''' columns. Columns 6 and 18 are never filled there.
    ''' </summary>
    Public Shared navne(3000, 19) As String ' Profilerne i Kartoteket
    ''' <summary>
    ''' Resized on each load to the Rum row count plus one. Column 0 holds Id1 and column 1 holds
    ''' the room text.
    ''' </summary>
    Public Shared rooms(200, 1) As String ' Rum
    ''' <summary>
    ''' Column 0 holds Id1, column 1 holds the Afd text and column 2 holds ID. Only rows that are
    ''' not marked inactive are loaded.
    ''' </summary>
    Public Shared Afd(99, 2) As String ' Afdelinger
    Public Shared Bet(99, 1) As String ' Betalingsgrupper
    ''' <summary>
    ''' Indexed by plan id rather than by row, so slots for ids with no plan stay Nothing.
    ''' </summary>
    Public Shared Planer(100, 4) As String ' Planer
    Public Shared Miljo As String
    Public Shared UserLog_Ud_Tid
    Public Shared UserHex, UserHex1
    Public Shared LDAP As String
    Public Shared ExchangeServer As String
    Public Shared EWS As Boolean
    Public Shared EWS_server As String
    Public Shared EWS_server_version As String
    Public Shared All_ExchangeServer As String
    Public Shared Exchange_server_version As String
    Public Shared Exchange_server_Kald As String
    Public Shared emailaddress_Loginname_for_exchange As String
    Public Shared LoginMetodeAD As String
    Public Shared MTT_Koder_Version As String
    Public Shared LoenSystem As String
    Public Shared IndividualInstallation As Boolean
    Public Shared KommuneDatabase As Boolean
    Public Shared AfdKode As String

    Public Shared computernavn As String
    Public Shared Ln As String
    Public Shared NeskrivOverenskomst1til081 As String
    Public Shared LaNotAllowSelf As String
    Public Shared Lokalnogle As String
    Public Shared Lokalnogle_org As String
    Public Shared TopInst As String
    Public Shared Inst As String
    Public Shared AfdInst As String
    Public Shared Domain As String
    Public Shared webkode As String
    Public Shared ServerDate As Date
    Public Shared ServerTime As Date

    'Keycloak-02
    Public Shared LoginUsername As String
    Public Shared OutlookLoginUsername As String
    Public Shared LoginPassword As String
    Public Shared LoginMetode As String

    'Keycloak-KeycloakLogin 
    Public Shared KeycloakBaseUrl As String
    Public Shared KeycloakRealm As String
    Public Shared KeycloakClientId As String
    Public Shared KeycloakClientSecret As String
    Public Shared KeycloakIdpHint As String
    Public Shared Placering As String  ' MySql / SQLEXPRESS / SQL2008 R2
    Public Shared Server As String
    Public Shared Serverstreng As String
    Public Shared Databasenavn As String
    Public Shared DatabasenavnUserCode As String
    Public Shared DatabasenavnUserCode_IP As String
    Public Shared UseNewRuleEngine As Boolean = False
    Public Shared CompareRuleEngines As Boolean = False

    Public Shared Username As String
    Public Shared Password As String
    Public Shared Afsnit As String
    Public Shared Afsnit_org As String
    Public Shared ComputerLogonUser As String
    Public Shared Dokument_Version As String = "0"
    Public Shared Dokument_Folder As String = ""
    Public Shared Encrypted_vedhaftninger_placering As String
    ''' <summary>
    ''' Sent as the authentication header credentials by both SOAP clients used in this class.
    ''' </summary>
    Public Shared ReadOnly WsAuthUsername As String = "WS_AUTH_USERNAME"
    Public Shared ReadOnly WsAuthPassword As String = "WS_AUTH_PASSWORD"


    Public Shared ReadOnly WsAuthUsernameExt As String = "WS_AUTH_USERNAME_EXT"
    Public Shared ReadOnly WsAuthPasswordExt As String = "WS_AUTH_PASSWORD_EXT"

    Public Shared Agreements As DataSet
    Public Shared Agreement_Norm As DataSet
    Public Shared SD_Period As DataSet
    Public Shared SD_Holyday As DataSet
    Public Shared SallarySort As DataSet
    Public Shared Shiftadd_def As DataSet
    Public Shared Plan_Norm_Admin As DataSet

    ''' <summary>
    ''' Filled at the end of Load_Agreements_and_SallarySort with the supplement rows whose FACTORS
    ''' contains "caf(0,".
    ''' </summary>
    Public Shared Agreement_supl_def_Row() As DataRow


    ''' <summary>
    ''' On a duplicate key the first row wins, and blank keys are skipped; the same holds for
    ''' AgreementByLabel and ShiftaddById.
    ''' </summary>
    Public Shared AgreementById As New Dictionary(Of String, DataRow)()
    Public Shared AgreementByLabel As New Dictionary(Of String, DataRow)()
    ''' <summary>
    ''' Each list keeps the SALARYSORT, PREFIX order of the query.
    ''' </summary>
    Public Shared SallarySortByAgreement As New Dictionary(Of String, List(Of DataRow))()
    Public Shared ShiftaddById As New Dictionary(Of String, DataRow)()
    ''' <summary>
    ''' Holds holiday dates as yyyymmdd integers, for example 20240509. It is added to without being
    ''' cleared, and duplicates are ignored.
    ''' </summary>
    Public Shared SD_HolydaySet As New HashSet(Of Integer)()
    ''' <summary>
    ''' Keys are Inst and AfdCode joined by ";", for example "12;A3".
    ''' </summary>
    Public Shared SendToSallaryFromDateHash As New HashSet(Of String)()

    Public Shared LastReadAllUsers As DateTime


    ''' <summary>
    ''' Set to True only when the SaveNormDB column reads exactly "True".
    ''' </summary>
    Public Shared GetNormDB As Boolean = True
    Public Shared LockCrossPlans As Boolean = False
    Public Shared HideEmplPersonal As Boolean = False
    Public Shared Sasha As Boolean = False
    ''' <summary>
    ''' Column 0 holds a computer name and column 1 holds a string of "-n-" plan tokens. Column 2 is
    ''' not filled by loadGrundData.
    ''' </summary>
    Public Shared LockCrossPlansPCAllow(0, 2) As String
    ''' <summary>
    ''' The default is above the 29990101 threshold, so the first Load_UserCodeDBFromDate call
    ''' always queries. Later calls query again only while the stored value stays at or above it.
    ''' </summary>
    Public Shared UserCodeTableFromDate As Integer = 90000101
    Public Shared ExchangeAppointmentShow As Boolean = False
    ''' <summary>
    ''' Plan numbers are matched as "-n-" tokens inside strings, so "-3-12-" grants plan 12 but not
    ''' plan 2 or 1. The employment checks below use Plan_funk.Logon_user.PlanAnsat, not SingleUser.
    ''' </summary>
    Public Shared Function AllowedToSeePlan(SingleUser As SingleUser, Plannr As String, AllowAnotherPlanMemberToSee As String) As Boolean
        ' With the lock off, every plan is visible and nothing else is checked.
        If Not LockCrossPlans = True Then
            Return True
        End If
        ' Without a user, the rights string comes from this computer's row in
        ' LockCrossPlansPCAllow. If no row matches, the passed-in value is used unchanged.
        If IsNothing(SingleUser) Then
            For i = 0 To LockCrossPlansPCAllow.GetLength(0) - 1
                If LockCrossPlansPCAllow(i, 0) = SystemInformation.ComputerName Then
                    AllowAnotherPlanMemberToSee = LockCrossPlansPCAllow(i, 1)
                    Exit For
                End If
            Next

            If InStr(AllowAnotherPlanMemberToSee, "-" & Plannr & "-") > 0 Then
                Return True
            Else
                Return False
            End If
        End If
        ' Allowed in order: when the logged-on user's employment check for the plan (offset -31)
        ' returns "Ja", when Super lists the plan, or when SuperUser contains "admin" in any case
        ' or the token "-1-".
        If Plan_funk.Ansat_I_Fremtid(Plannr, Plan_funk.Logon_user.PlanAnsat, "", -31) = "Ja" Then
            Return True
        ElseIf InStr(SingleUser.Super, "-" & Plannr & "-") > 0 Then
            Return True
        ElseIf Not InStr(SingleUser.SuperUser.ToLower, "admin") = 0 OrElse InStr(SingleUser.SuperUser.ToLower, "-1-") > 0 Then
            Return True

        Else
            ' As a last resort, access is granted if the logged-on user is employed in any plan
            ' listed in AllowAnotherPlanMemberToSee. Only ids 1 to 200 are tried, so tokens above
            ' 200 never grant access.
            If Not AllowAnotherPlanMemberToSee = "" Then
                For i = 1 To 200
                    If Not InStr(AllowAnotherPlanMemberToSee, "-" & i & "-") = 0 Then
                        If Plan_funk.Ansat_I_Fremtid(i, Plan_funk.Logon_user.PlanAnsat, "", -31) = "Ja" Then
                            Return True
                        End If
                    End If
                Next
            End If

            Return False
        End If

    End Function
    ''' <summary>
    ''' Reads only the first Admin_afd row for Lokalnogle. UserCodeDBFromDate is converted
    ''' implicitly to Integer, so the column must hold a number.
    ''' </summary>
    Public Shared Sub Load_UserCodeDBFromDate()
        If UserCodeTableFromDate >= 29990101 Then
            Dim DataSet As DataSet = connect_db.SQL_con("SELECT TOP 1 UserCodeDBFromDate,SaveNormDB FROM Admin_afd WHERE Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Bruger", "", Nothing, False, True, "", "")
            UserCodeTableFromDate = DataSet.Tables("Bruger").Rows(0).Item("UserCodeDBFromDate").ToString()
            If DataSet.Tables("Bruger").Rows(0).Item("SaveNormDB").ToString <> "True" Then
                GetNormDB = False
            Else
                GetNormDB = True
            End If
            LoaDAlternativUserCodeDB()
        End If
    End Sub
    ''' <summary>
    ''' The reply is a "|"-separated string. Fields 2 and 3 are stored as the database name and
    ''' address only when field 0 equals TopInst and field 1 equals Inst after trimming commas from
    ''' both; for example ",5," matches Inst "5". On a mismatch or an exception a message box is
    ''' shown and the old values stay.
    ''' </summary>
    Public Shared Sub LoaDAlternativUserCodeDB()
        Try
            ' TLS 1.2 is forced before the client is created, so the call uses that protocol.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim service As New GetParameterFromWebservice.GetParameterSoapClient
            Dim Authentication As New GetParameterFromWebservice.AuthenticationHeader
            Authentication.UserName = WsAuthUsername
            Authentication.Password = WsAuthPassword
            Dim tekst() As String = service.GetParaForUserCode(Authentication, TripleDES.Encrypt(Ln)).Split("|")
            If tekst(0).ToString = TopInst AndAlso Not tekst(1).ToString.Trim(",") <> Inst.ToString.Trim(",") Then
                DatabasenavnUserCode = tekst(2).ToString
                DatabasenavnUserCode_IP = tekst(3).ToString
            Else
                MsgBox("Fejl i indlæsning af data")
            End If

        Catch ex As Exception
            MsgBox("Fejl i indlæsning af data")
        End Try

    End Sub
    Public Shared Sub Load_Agreements_and_SallarySort()
        ' Skipped entirely when the lower-cased LDAP or the case-sensitive Lokalnogle contains one
        ' of the two fixed markers. LDAP must be set before this call because it is lower-cased.
        If InStr(LDAP.ToLower(), "meltavio") <= 0 AndAlso InStr(Lokalnogle, "galneto") <= 0 Then
            ' Runs once: after Agreements and SallarySort are both set, later calls do nothing.
            ' Setting either one to Nothing forces a reload.
            If Agreements Is Nothing OrElse SallarySort Is Nothing Then
                Dim DS As New DataSet
                Dim DS2 As New DataSet
                ' Date is built as a yyyymmdd integer, for example year 2024, month 5, day 9 gives
                ' "2024"+"05"+"09" = 20240509. DayInWeek maps .NET's Sunday = 0 to 7, so Monday is
                ' 1 and Sunday is 7.
                DS = GetDataset("SDHolyday", "SELECT * FROM   Holyday WHERE     (YEAR >= 2015) order by year,month, day")
                DS.Tables(0).Columns.Add("Date", GetType(Integer))
                DS.Tables(0).Columns.Add("DayInWeek")
                For i As Integer = 0 To DS.Tables(0).Rows.Count - 1
                    Dim y As String = DS.Tables(0).Rows(i).Item("YEAR")
                    Dim m As String = DS.Tables(0).Rows(i).Item("Month")
                    If m.Length = 1 Then m = "0" & m
                    Dim d As String = DS.Tables(0).Rows(i).Item("Day")
                    If d.Length = 1 Then d = "0" & d
                    DS.Tables(0).Rows(i).Item("Date") = y & m & d
                    Dim dtm As Date = DatoHelper.datetodato(y & m & d, "")
                    Dim WeekDayNo As Integer = dtm.DayOfWeek
                    If WeekDayNo = 0 Then WeekDayNo = 7
                    DS.Tables(0).Rows(i).Item("DayInWeek") = WeekDayNo
                    SD_HolydaySet.Add(CInt(DS.Tables(0).Rows(i).Item("Date")))

                Next
                ' Three empty columns are added to the shift-add table for other code to fill.
                DS2 = GetDataset("Shiftadd_def", "SELECT * FROM   Shiftadd_def")
                DS2.Tables(0).Columns.Add("NorneTixAddTime")
                DS2.Tables(0).Columns.Add("NorneTixOnlyAddFromTime")
                DS2.Tables(0).Columns.Add("NorneTixSession")
                ShiftaddById.Clear()
                For Each row As DataRow In DS2.Tables(0).Rows
                    Dim id As String = row("SHIFTADDID").ToString()
                    If id <> "" AndAlso Not ShiftaddById.ContainsKey(id) Then
                        ShiftaddById(id) = row
                    End If
                Next

                ' The dataset name "Shiftadd_def" is passed to the service here too. The local
                ' array shadows the shared field of the same name, which is why the end of the
                ' method assigns the field through the class name.
                Dim Agreement_supl_def As DataSet = GetDataset("Shiftadd_def", "SELECT * FROM   Agreement_supl_def where AGREEMENTID >= 200000 ")
                Dim Agreement_supl_def_Row As DataRow() = Agreement_supl_def.Tables(0).Select("FACTORS Like '%caf(0,%'")
                ' The holiday, period, norm and agreement sets are published before SallarySort,
                ' so the guard above still sees Nothing until SallarySort is assigned.
                SD_Holyday = DS
                SD_Period = GetDataset("ArgPeriod", "SELECT * FROM   Period")
                Agreement_Norm = GetDataset("ArgNorm", "SELECT * FROM   Agreement_norm where AGREEMENTID >= 200000 ")
                ' Agreements, norms, supplements and salary sorts are all limited to AGREEMENTID
                ' 200000 and up.
                Agreements = GetDataset("Arg", "Select * FROM   Agreement where AGREEMENTID >= 200000")
                ' === Nyt 2025 === 
                AgreementById.Clear()
                AgreementByLabel.Clear()
                For Each row As DataRow In Agreements.Tables(0).Rows
                    Dim id As String = row("agreementId").ToString()
                    Dim label As String = row("AGREEMENTLABEL").ToString()
                    If id <> "" AndAlso Not AgreementById.ContainsKey(id) Then
                        AgreementById(id) = row
                    End If
                    If label <> "" AndAlso Not AgreementByLabel.ContainsKey(label) Then
                        AgreementByLabel(label) = row
                    End If
                Next
                ' === Slut på nyt 2025 === 
                SallarySort = GetDataset("Sallary", "SELECT * FROM   Salarysort  WHERE AGREEMENTID >= 200000 ORDER BY SALARYSORT, PREFIX")
                ' === Nyt 2025 === 
                SallarySortByAgreement.Clear()
                ' Groups salary-sort rows by agreement id. Rows with a blank id are dropped.
                For Each row As DataRow In SallarySort.Tables(0).Rows
                    Dim aid As String = row("AGREEMENTID").ToString()
                    If aid <> "" Then
                        Dim list As List(Of DataRow) = Nothing
                        If Not SallarySortByAgreement.TryGetValue(aid, list) Then
                            list = New List(Of DataRow)
                            SallarySortByAgreement(aid) = list
                        End If
                        list.Add(row)
                    End If
                Next
                ' === Slut på nyt 2025 === 
                'nyt
                Dim SendToSallaryFromDateHash_ds As DataSet = Nothing
                ' Without a TopInst the query is skipped and SendToSallaryFromDateHash keeps
                ' whatever it already holds. Only rows with SendMonth = 'True' are read.
                If TopInst <> "" Then
                    SendToSallaryFromDateHash_ds = GetDataset("SendToSallaryFromDate", "SELECT * FROM   SendToSallaryFromDate  WHERE TopInst = '" & Replace(TopInst, "'", "''") & "' and SendMonth = 'True' ORDER BY Inst,AfdCode")
                End If

                ' Errors while filling the hash are ignored, so the set can end up partly filled.
                Try

                    If SendToSallaryFromDateHash_ds IsNot Nothing AndAlso SendToSallaryFromDateHash_ds.Tables.Count > 0 Then
                        For Each row As DataRow In SendToSallaryFromDateHash_ds.Tables(0).Rows                         ' Brug hash-set til fallback-opslag 
                            SendToSallaryFromDateHash.Add(row("Inst").ToString() & ";" & row("AfdCode").ToString())
                        Next
                    End If
                Catch ex As Exception
                End Try

                ' The shift-add table and the supplement rows are published last, after the
                ' holiday set and the dictionaries are built.
                Shiftadd_def = DS2
                ParameterGrouddata.Agreement_supl_def_Row = Agreement_supl_def_Row
            End If

        End If


    End Sub

    ''' <summary>
    ''' Calls RulesV2 with the service key, the dataset name and the SQL text. The reply is
    ''' JSON-decoded, converted to UTF-8 bytes and read as XML into a new DataSet. On any failure
    ''' the DataSet is returned with whatever was read, possibly no tables.
    ''' </summary>
    Private Shared Function GetDataset(Name As String, SQL As String) As DataSet
        Dim ds As New DataSet
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim service_Rules As New Rules.Rule_ShifttypeSoapClient
        Dim Authentication2 As New Rules.AuthenticationHeader
        Authentication2.UserName = WsAuthUsername
        Authentication2.Password = WsAuthPassword
        Try
            Dim sql_dato = JsonConvert.DeserializeObject(service_Rules.RulesV2(Authentication2, "RULES_SERVICE_KEY", Name, SQL))
            Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(sql_dato)
            Using memoryStream = New MemoryStream(buffer)
                ds.ReadXml(memoryStream)
            End Using
        Catch ex As Exception
        End Try
        Return ds
    End Function
    Public Shared Sub loadGrundData()
        ' The busy flag stops a second load while one is running. A call made during a load
        ' returns without loading. A load that throws clears it too.
        If Systrayform.LoadingGrunddataBusy = False Then
            Systrayform.LoadingGrunddataBusy = True
            Try
            Dim DataSet As New DataSet
            ' Both hex fields are reset to fixed strings on every load.
            UserHex = "USER_HEX_PLACEHOLDER"
            UserHex1 = "USER_HEX1_PLACEHOLDER"
            Dim i As Integer = 0
            ' AND binds tighter than OR, so this selects rows for Lokalnogle with Aktive 1 or
            ' Aktive 2. Results are ordered by id, and the parent search below relies on that
            ' order.
            DataSet = connect_db.SQL_con("SELECT UserID, FatherId,Exchange_Email,Egen_exchange_server,Bruger, Super, Lokal, Id1,id, Navn, Afd, Bet,Titel,Oprettet,  Plan_Ansat,AfspLocal,LocalSingleRules, Aktive FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aktive = 1 or Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aktive = 2 order by id", "Bruger", "loadGrundData", Nothing, False, True, "", "")
            ' The VB upper bound is the row count, so the array has one spare empty row at index
            ' maxnavne.
            ReDim navne(DataSet.Tables("Bruger").Rows.Count, 18)
            maxnavne = DataSet.Tables("Bruger").Rows.Count
            While i < DataSet.Tables("Bruger").Rows.Count
                navne(i, 0) = DataSet.Tables("Bruger").Rows(i).Item("UserID").ToString()
                navne(i, 1) = DataSet.Tables("Bruger").Rows(i).Item("id").ToString()
                navne(i, 2) = DataSet.Tables("Bruger").Rows(i).Item("Navn").ToString()
                navne(i, 3) = DataSet.Tables("Bruger").Rows(i).Item("Afd").ToString()
                navne(i, 4) = DataSet.Tables("Bruger").Rows(i).Item("Bet").ToString()
                navne(i, 5) = DataSet.Tables("Bruger").Rows(i).Item("Titel").ToString()
                navne(i, 7) = DataSet.Tables("Bruger").Rows(i).Item("Plan_Ansat").ToString()
                navne(i, 8) = DataSet.Tables("Bruger").Rows(i).Item("Aktive").ToString()
                navne(i, 9) = DataSet.Tables("Bruger").Rows(i).Item("Oprettet").ToString()
                navne(i, 10) = DataSet.Tables("Bruger").Rows(i).Item("Lokal").ToString()
                navne(i, 11) = DataSet.Tables("Bruger").Rows(i).Item("Super").ToString()
                navne(i, 12) = DataSet.Tables("Bruger").Rows(i).Item("Bruger").ToString()
                navne(i, 13) = DataSet.Tables("Bruger").Rows(i).Item("Egen_exchange_server").ToString()
                navne(i, 14) = DataSet.Tables("Bruger").Rows(i).Item("Exchange_Email").ToString()
                navne(i, 15) = DataSet.Tables("Bruger").Rows(i).Item("AfspLocal").ToString()
                navne(i, 16) = DataSet.Tables("Bruger").Rows(i).Item("LocalSingleRules").ToString()

                If DataSet.Tables("Bruger").Rows(i).Item("FatherId").ToString() = "" Then
                    DataSet.Tables("Bruger").Rows(i).Item("Id1").ToString()
                End If
                navne(i, 17) = DataSet.Tables("Bruger").Rows(i).Item("FatherId").ToString()
                ' A row whose FatherId differs from its UserID takes its name, title and mail
                ' fields from the first row found, searching back from itself, whose Id1 equals
                ' FatherId. For example, row 5 with FatherId 40 takes Navn from row 2 if row 2 has
                ' Id1 40. A parent that sorts later is never found.
                If Not DataSet.Tables("Bruger").Rows(i).Item("FatherId").ToString() = DataSet.Tables("Bruger").Rows(i).Item("UserID").ToString() Then
                    For y As Integer = i To 0 Step -1
                        If DataSet.Tables("Bruger").Rows(i).Item("FatherId").ToString() = DataSet.Tables("Bruger").Rows(y).Item("Id1").ToString() Then
                            navne(i, 2) = DataSet.Tables("Bruger").Rows(y).Item("Navn").ToString()
                            navne(i, 5) = DataSet.Tables("Bruger").Rows(y).Item("Titel").ToString()
                            navne(i, 13) = DataSet.Tables("Bruger").Rows(y).Item("Egen_exchange_server").ToString()
                            navne(i, 14) = DataSet.Tables("Bruger").Rows(y).Item("Exchange_Email").ToString()
                            Exit For
                        End If
                    Next
                End If
                i += 1
            End While
            ' The index is reset here and carries over into the plan loop, because the license
            ' loop below uses its own counter.
            DataSet.Reset()
            i = 0
            DataSet = connect_db.SQL_con("select * from NedlukLicens where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "NedlukLicens", "loadGrundData", Nothing, False, True, "", "")
            ' Sized to the exact row count. With no rows the upper bound becomes -1, which gives
            ' an empty table that AllowedToSeePlan's loop skips.
            ReDim LockCrossPlansPCAllow(DataSet.Tables("NedlukLicens").Rows.Count - 1, 2)
            For LockCrossPlans_licens As Integer = 0 To DataSet.Tables("NedlukLicens").Rows.Count - 1
                LockCrossPlansPCAllow(LockCrossPlans_licens, 0) = DataSet.Tables("NedlukLicens").Rows(LockCrossPlans_licens).Item("PC").ToString()
                LockCrossPlansPCAllow(LockCrossPlans_licens, 1) = DataSet.Tables("NedlukLicens").Rows(LockCrossPlans_licens).Item("Rettigheder").ToString()
            Next

            ' MaxPlaner is reset so that it ends up as the highest plan id in this load.
            DataSet = connect_db.SQL_con("select Id1,Navn,id,TaelSomAndenDag,NoShowComponentsPlan,WorkRules from [Plan] where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Plan", "loadGrundData", Nothing, False, True, "", "")
            MaxPlaner = 0
            ' Planer is indexed by plan id, not by row, so each load sizes it anew to the highest
            ' id, and to at least 100.
            ReDim Planer(Math.Max(100, CInt(Val(DataSet.Tables("Plan").Compute("MAX(id)", "").ToString))), 4)
            While i < DataSet.Tables("Plan").Rows.Count
                ' The id string is converted to the array index, so plan id 7 fills Planer(7, *).
                ' An id above the computed maximum cannot occur, because the array is sized from
                ' MAX(id).
                Planer(DataSet.Tables("Plan").Rows(i).Item("id").ToString(), 0) = DataSet.Tables("Plan").Rows(i).Item("id").ToString()
                Planer(DataSet.Tables("Plan").Rows(i).Item("id").ToString(), 1) = DataSet.Tables("Plan").Rows(i).Item("Navn").ToString()
                Planer(DataSet.Tables("Plan").Rows(i).Item("id").ToString(), 2) = DataSet.Tables("Plan").Rows(i).Item("TaelSomAndenDag").ToString()
                Planer(DataSet.Tables("Plan").Rows(i).Item("id").ToString(), 3) = DataSet.Tables("Plan").Rows(i).Item("NoShowComponentsPlan").ToString()
                Planer(DataSet.Tables("Plan").Rows(i).Item("id").ToString(), 4) = DataSet.Tables("Plan").Rows(i).Item("WorkRules").ToString()
                If CInt(DataSet.Tables("Plan").Rows(i).Item("id").ToString()) > MaxPlaner Then
                    MaxPlaner = CInt(DataSet.Tables("Plan").Rows(i).Item("id").ToString())
                End If
                i += 1
            End While
            DataSet.Reset()
            i = 0

            DataSet = connect_db.SQL_con("select Id1,Rum from Rum where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Rum", "loadGrundData", Nothing, False, True, "", "")
            ' maxrum equals the number of rooms loaded, and the extra last row of rooms stays
            ' empty.
            maxrum = DataSet.Tables("Rum").Rows.Count
            ReDim rooms(DataSet.Tables("Rum").Rows.Count, 1)
            While i < DataSet.Tables("Rum").Rows.Count
                rooms(i, 0) = DataSet.Tables("Rum").Rows(i).Item("Id1")
                rooms(i, 1) = DataSet.Tables("Rum").Rows(i).Item("Rum")
                i += 1
            End While

            DataSet.Reset()
            i = 0
            ' With the same AND/OR precedence, a department is loaded when Inaktiv is 0 or null.
            DataSet = connect_db.SQL_con("select Id1,Afd,ID from Afd  where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Inaktiv = 0 or Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Inaktiv is null", "Afd", "", Nothing, False, True, "", "")

            MaxAfd = DataSet.Tables("Afd").Rows.Count
            ReDim Afd(DataSet.Tables("Afd").Rows.Count, 2)
            While i < DataSet.Tables("Afd").Rows.Count
                Afd(i, 0) = DataSet.Tables("Afd").Rows(i).Item("Id1")
                Afd(i, 1) = DataSet.Tables("Afd").Rows(i).Item("Afd")
                Afd(i, 2) = DataSet.Tables("Afd").Rows(i).Item("ID").ToString()
                i += 1
            End While
            DataSet.Reset()
            i = 0
            DataSet = connect_db.SQL_con("select Id1,Bet from Bet where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Bet", "", Nothing, False, True, "", "")
            ' MaxBet equals the number of payment groups loaded, and the extra last row of Bet
            ' stays empty.
            MaxBet = DataSet.Tables("Bet").Rows.Count
            ReDim Bet(DataSet.Tables("Bet").Rows.Count, 1)
            While i < DataSet.Tables("Bet").Rows.Count
                Bet(i, 0) = DataSet.Tables("Bet").Rows(i).Item("Id1")
                Bet(i, 1) = DataSet.Tables("Bet").Rows(i).Item("Bet")
                i += 1
            End While
            ' The department's norm periods, whose AutoSH the holiday codes read (UdrulModul).
            Plan_Norm_Admin = connect_db.SQL_con("SELECT * FROM Plan_Norm_Admin WHERE Lnogle = @Lnogle", "Norm", "loadGrundData", {New SqlClient.SqlParameter("@Lnogle", Lokalnogle)})
            Finally
                Systrayform.LoadingGrunddataBusy = False
            End Try
        End If

    End Sub

    Public Shared exchange_ListBox As myListBox = New myListBox


    Public Shared LastHourSendWorkplansToWebserver As Integer = 0
    Public Shared WebservicesConnection As Boolean = True
    Public Shared NoShowComponent As String = ""
End Class
