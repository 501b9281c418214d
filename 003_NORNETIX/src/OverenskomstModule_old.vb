''' <summary>
''' Caches Overenskomst records and their working-time rules in module-level arrays, resolves which
''' rule values apply to one employee from a given date, and refreshes the local database tables
''' from a SOAP service. The two update subs write the Overenskomster and
''' OverenskomstArbejdstidsRegler tables. LoadOverenskomster_and_Regler_old reads those tables into
''' the Overenskomst and OverenskomstRegler arrays and their Max indices.
''' GetUserOverenskostRegler_Old only reads the arrays, so it sees nothing until the loader has run.
''' Its result carries AndreReglerDato, the earliest date at which any applied rule, or the
''' employee's own assignment, ends or starts.
''' </summary>
Module OverenskomstModule_old

    ''' <summary>
    ''' The resolver below fills a structure with these same field names, multiplying MIAT, MAAT,
    ''' HVT and NedsatHVTtimer by 60 while copying ADIT and ADIT_Ekstra unscaled.
    ''' </summary>
    Public Structure OverenskomstReglerStrukture_old
        Dim AndreReglerDato As Integer 'denne dato repræsentere at der er nye regler fra denne dato (anvendes til andre regler dialog)
        Dim ADIT As Integer 'antal timer (max for denne person)
        Dim MIAT As Integer 'antal timer (max for denne person)
        Dim MAAT As Integer 'antal timer (max for denne person)
        Dim HVT As Integer 'antal timer (max for denne person)
        Dim NedsatHVTAktiv As Boolean
        Dim NedsatHVTtimer As Integer 'antal timer (max for denne person)'disse er for forskudt HVT
        Dim NedsatHVTantalGange As Integer '(optionel) antal gange om året hvor NedsatHVT kan overskrides FX: + HVT | 10 | 12 | 2018122110
        Dim NedsatHVToverTid As Integer '(optionel) kan holdleder logge over tid
        Dim ADIT_Ekstra As Integer 'antla timer ekstra (max for denne person)'disse er for forskudt ADIT
        Dim ADIT_Ekstra_Antal_Gange As Integer '(optionel) antal gange om året hvor ADIT_Ekstra kan overskrides FX: + ADIT | 10 | 12 | 2018122110
        Dim ADIT_Ekstra_Antal_Gange_over_tid As Integer '(optionel) kan holdleder logge over tid
        Dim OverenskomstHellidage As Integer
    End Structure

    ''' <summary>
    ''' Row i holds one Overenskomst: column 0 is Id, 1 Name, 2 Beskrivelse, 3 Helligdage. Row
    ''' indices run from 0 to 100. ReadOnly only fixes the array reference, so the loader still
    ''' writes its elements.
    ''' </summary>
    Public ReadOnly Overenskomst(100, 10) As String
    ''' <summary>
    ''' Holds the index of the last filled row, not a count. It stays 0 when nothing was loaded, so
    ''' loops up to it still visit row 0.
    ''' </summary>
    Public OverenskomstMax As Integer = 0

    ''' <summary>
    ''' Each row holds one rule: 0 Id, 1 OverenskomstId, 2 Navn (the rule code such as ADIT or
    ''' +HVT), 3 Beskrivelse, 4 AntalDageTimer, 5 HvorMangeGange, 6 OverTid, 7 DateFrom, 8 DateTo.
    ''' Row indices run from 0 to 200.
    ''' </summary>
    Public ReadOnly OverenskomstRegler(200, 10) As String
    Public OverenskomstReglerMax As Integer = 0

    Public Sub LoadOverenskomster_and_Regler_old()
        Dim cmd As String = "SELECT * FROM Overenskomster"
        Dim dt As DataSet = New DataSet
        ' With the fifth argument False, the result of SQL_con is used directly as a DataSet.
        ' Values are stored as strings, so later comparisons with integers rely on VB's implicit
        ' numeric conversion.
        dt = SQL_con(cmd, "Overenskomster", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        For i As Integer = 0 To dt.Tables("Overenskomster").Rows.Count - 1
            Overenskomst(i, 0) = dt.Tables("Overenskomster").Rows(i)("Id")
            Overenskomst(i, 1) = dt.Tables("Overenskomster").Rows(i)("Name")
            Overenskomst(i, 2) = dt.Tables("Overenskomster").Rows(i)("Beskrivelse")
            Overenskomst(i, 3) = dt.Tables("Overenskomster").Rows(i)("Helligdage").ToString
            OverenskomstMax = i
        Next

        cmd = "SELECT * FROM OverenskomstArbejdstidsRegler"
        dt.Clear()
        ' This second query replaces dt. Rows of this table fill indices 0 to 200, and rows of the
        ' first table fill 0 to 100.
        dt = SQL_con(cmd, "OverenskomstArbejdstidsRegler", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        For i As Integer = 0 To dt.Tables("OverenskomstArbejdstidsRegler").Rows.Count - 1
            OverenskomstRegler(i, 0) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Id")
            OverenskomstRegler(i, 1) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverenskomstId")
            OverenskomstRegler(i, 2) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Navn")
            OverenskomstRegler(i, 3) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Beskrivelse")
            OverenskomstRegler(i, 4) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("AntalDageTimer")
            OverenskomstRegler(i, 5) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("HvorMangeGange")
            OverenskomstRegler(i, 6) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverTid")
            OverenskomstRegler(i, 7) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateFrom")
            OverenskomstRegler(i, 8) = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateTo")
            OverenskomstReglerMax = i
        Next
    End Sub

    ''' <summary>
    ''' Declared without a return type, so the structure comes back as Object. SingleRegler is a
    ''' comma list of 'overenskomst|code|from|to' entries assigned to one employee.
    ''' </summary>
    Public Function GetUserOverenskostRegler_Old(DatoFrom As Integer, DatoTo As Integer, Overenskomst_ As String, SingleRegler As String, GroupRegler As String)
        'første linie giver liste af regler for en medarbejder
        Dim tempreglerolduser() As String = SingleRegler.Split(","c)
        ' Each kept entry is added with a leading comma, so the InStr probes below for
        ' ',<id>|+HVT|' match only at the start of an entry.
        Dim tempreglerolduserOK As String = ""
        For i As Integer = 0 To tempreglerolduser.Count - 1 'fjerner regler udennfor overenskomstdato
            Dim tempreglerold() As String = tempreglerolduser(i).Split("|"c)
            If tempreglerold.Length >= 4 Then
                ' Keeps entries of this Overenskomst whose period overlaps DatoFrom..DatoTo,
                ' compared numerically. Example: with DatoFrom 20180601 and DatoTo 20180630,
                ' '5|+HVT|20180101|20181231' passes, because 20180101 <= 20180630 and 20181231 >=
                ' 20180601. Rejected entries are blanked so the inner loops below skip them.
                If tempreglerold(0) = Overenskomst_ AndAlso tempreglerold(2) <= DatoTo AndAlso tempreglerold(3) >= DatoFrom Then
                    tempreglerolduserOK += "," & tempreglerold(0) & "|" & tempreglerold(1) & "|" & tempreglerold(2) & "|" & tempreglerold(3)
                Else
                    tempreglerolduser(i) = ""
                End If
            End If
        Next

        Dim OverenskomstReglerStrukture_ As OverenskomstReglerStrukture = Nothing
        ' 30000101 means no end date yet. Every applied rule can only lower this value, so the
        ' result is the earliest DateTo among them.
        OverenskomstReglerStrukture_.AndreReglerDato = 30000101
        OverenskomstReglerStrukture_.NedsatHVTAktiv = False
        ' The first matching Id wins, and a blank Helligdage leaves the holiday count at 0.
        For i As Integer = 0 To OverenskomstMax
            If Overenskomst(i, 0) = Overenskomst_ Then
                If Overenskomst(i, 3) <> "" Then OverenskomstReglerStrukture_.OverenskomstHellidage = Overenskomst(i, 3) 'antal helligdage
                Exit For
            End If
        Next
        ' Only DatoFrom is tested against each rule's DateFrom..DateTo, so a rule that ends inside
        ' the requested window still applies, and AndreReglerDato shows where it stops. When two
        ' rows of the same code match, the later row overwrites the earlier one. Example: an ADIT
        ' rule ending 20181231 and an HVT rule ending 20190630 leave AndreReglerDato at 20181231.
        For i As Integer = 0 To OverenskomstReglerMax
            If (OverenskomstRegler(i, 2) = "ADIT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                OverenskomstReglerStrukture_.ADIT = OverenskomstRegler(i, 4)
                If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
            End If
            If (OverenskomstRegler(i, 2) = "MIAT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                ' MIAT, MAAT, HVT and +HVT hours are multiplied by 60, while ADIT and +ADIT values
                ' are stored as read.
                OverenskomstReglerStrukture_.MIAT = OverenskomstRegler(i, 4) * 60
                If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
            End If
            If (OverenskomstRegler(i, 2) = "MAAT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                OverenskomstReglerStrukture_.MAAT = OverenskomstRegler(i, 4) * 60
                If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
            End If
            If (OverenskomstRegler(i, 2) = "HVT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                OverenskomstReglerStrukture_.HVT = OverenskomstRegler(i, 4) * 60
                If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
            End If
            'ved alle øvrige regler tjekkes om brugere har den regel der er blevet tilrettet
            If InStr(tempreglerolduserOK, "," & Overenskomst_ & "|+HVT|", CompareMethod.Binary) > 0 Then 'hvis bruger har denne regel tildelt på en andre regel
                If (OverenskomstRegler(i, 2) = "+HVT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                    OverenskomstReglerStrukture_.NedsatHVTAktiv = True
                    OverenskomstReglerStrukture_.NedsatHVTtimer = OverenskomstRegler(i, 4) * 60
                    OverenskomstReglerStrukture_.NedsatHVTantalGange = OverenskomstRegler(i, 5)
                    OverenskomstReglerStrukture_.NedsatHVToverTid = OverenskomstRegler(i, 6)
                    If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
                    'der behandles ikke andre regler for +HVT da der er talt om alle regler tidligere
                    For x As Integer = 0 To tempreglerolduser.Count - 1 'reglerdatoændring
                        Dim tempreglernew() As String = tempreglerolduser(x).Split("|"c)
                        If tempreglernew.Length >= 4 AndAlso tempreglernew(0) = Overenskomst_ AndAlso tempreglernew(1) = "+HVT" AndAlso tempreglernew(3) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = tempreglernew(3)
                    Next
                End If
            End If
            If InStr(tempreglerolduserOK, "," & Overenskomst_ & "|+ADIT|", CompareMethod.Binary) > 0 Then
                If (OverenskomstRegler(i, 2) = "+ADIT") AndAlso (OverenskomstRegler(i, 1) = Overenskomst_) AndAlso (DatoFrom >= OverenskomstRegler(i, 7)) AndAlso (DatoFrom <= OverenskomstRegler(i, 8)) Then
                    'her bliver der set på den "gamle" dato for +ADIT
                    Dim temptempdato_from As Integer = 0
                    Dim temptempdato_to As Integer = 0
                    ' If several +ADIT assignments survive the filter, the last one in
                    ' SingleRegler decides the dates.
                    For x As Integer = 0 To tempreglerolduser.Count - 1
                        Dim tempreglernew() As String = tempreglerolduser(x).Split("|"c)
                        If tempreglernew.Length >= 4 AndAlso tempreglernew(0) = Overenskomst_ AndAlso tempreglernew(1) = "+ADIT" Then
                            temptempdato_from = tempreglernew(2)
                            temptempdato_to = tempreglernew(3)
                        End If
                    Next
                    ' Example: with DatoFrom 20180601, an assignment running 20180101 to 20180930
                    ' applies the extra values and caps AndreReglerDato at 20180930. An assignment
                    ' starting 20180701 applies nothing and caps it at 20180701, the date the
                    ' extra rule would begin.
                    If temptempdato_from <= DatoFrom Then 'hvis der er en +ADIT på en dato der rammes denne regel gælder den nye regel
                        OverenskomstReglerStrukture_.ADIT_Ekstra = OverenskomstRegler(i, 4)
                        OverenskomstReglerStrukture_.ADIT_Ekstra_Antal_Gange = OverenskomstRegler(i, 5)
                        OverenskomstReglerStrukture_.ADIT_Ekstra_Antal_Gange_over_tid = OverenskomstRegler(i, 6)
                        If OverenskomstRegler(i, 8) < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = OverenskomstRegler(i, 8)
                        If temptempdato_to < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = temptempdato_to
                    Else
                        If temptempdato_from < OverenskomstReglerStrukture_.AndreReglerDato Then OverenskomstReglerStrukture_.AndreReglerDato = temptempdato_from
                    End If
                End If
            End If
        Next

        Return OverenskomstReglerStrukture_
    End Function

    ''' <summary>
    ''' Merges the remote Overenskomster table into the local one by Id. Matching rows get Name,
    ''' Beskrivelse and Helligdage overwritten, unknown Ids are added, and rows that exist only
    ''' locally are kept. Any exception, from the service call, the query or the save, ends the sub
    ''' without saving and without any report.
    ''' </summary>
    Public Sub UpdateOverenskosterNavne_old()
        Try
            ' Sets TLS 1.2 process-wide before the SOAP call.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim Overenskomst As New Overenskomster.OverenskomsterSoapClient
            Dim dt As DataSet = Overenskomst.Overenskomster("YOUR_SERVICE_KEY", "brarelix")

            Dim cmd As String = "SELECT * FROM Overenskomster"
            Dim dtlocal As DataSet = New DataSet
            Dim dtadp As SqlClient.SqlDataAdapter
            ' With the fifth argument True, the result is used as an array holding the DataSet at
            ' index 0 and the SqlDataAdapter at index 1. SQL_SaveDataset needs that adapter to
            ' write changes back.
            Dim sqlconret() As Object = SQL_con(cmd, "Overenskomster", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            dtlocal = sqlconret(0)
            dtadp = sqlconret(1)

            For i As Integer = 0 To dt.Tables("Overenskomster").Rows.Count - 1
                Dim rowfound As Boolean = False
                ' Scans every local row without stopping at a match, so duplicate local Ids are
                ' all updated. The work grows as remote rows times local rows.
                For iLocal As Integer = 0 To dtlocal.Tables("Overenskomster").Rows.Count - 1
                    If dtlocal.Tables("Overenskomster").Rows(iLocal)("Id") = dt.Tables("Overenskomster").Rows(i)("Id") Then
                        dtlocal.Tables("Overenskomster").Rows(iLocal)("Name") = dt.Tables("Overenskomster").Rows(i)("Name")
                        dtlocal.Tables("Overenskomster").Rows(iLocal)("Beskrivelse") = dt.Tables("Overenskomster").Rows(i)("Beskrivelse")
                        dtlocal.Tables("Overenskomster").Rows(iLocal)("Helligdage") = dt.Tables("Overenskomster").Rows(i)("Helligdage")
                        rowfound = True
                    End If
                Next
                If rowfound = False Then
                    Dim dr As DataRow = dtlocal.Tables("Overenskomster").NewRow
                    dr("Id") = dt.Tables("Overenskomster").Rows(i)("Id")
                    dr("Name") = dt.Tables("Overenskomster").Rows(i)("Name")
                    dr("Beskrivelse") = dt.Tables("Overenskomster").Rows(i)("Beskrivelse")
                    dr("Helligdage") = dt.Tables("Overenskomster").Rows(i)("Helligdage")
                    dtlocal.Tables("Overenskomster").Rows.Add(dr)
                End If
            Next
            ' Writes all updates and inserts in one call, through the same adapter that filled
            ' dtlocal.
            SQL_SaveDataset(dtlocal, dtadp, "Overenskomster", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same Id-keyed merge as UpdateOverenskosterNavne_old, this time for the rule
    ''' table, copying all eight non-key columns. The cached arrays see the new rules only after
    ''' LoadOverenskomster_and_Regler_old runs again.
    ''' </summary>
    Public Sub UpdateOverenskomstArbejdstidsRegler_old()
        Try
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim Overenskomst As New Overenskomster.OverenskomsterSoapClient
            Dim dt As DataSet = Overenskomst.OverenskomsterArbejdsTidsRegler("YOUR_SERVICE_KEY", "brarelix")

            Dim cmd As String = "SELECT * FROM OverenskomstArbejdstidsRegler"
            Dim dtlocal As DataSet = New DataSet
            Dim dtadp As SqlClient.SqlDataAdapter
            Dim sqlconret() As Object = SQL_con(cmd, "OverenskomstArbejdstidsRegler", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            dtlocal = sqlconret(0)
            dtadp = sqlconret(1)

            For i As Integer = 0 To dt.Tables("OverenskomstArbejdstidsRegler").Rows.Count - 1
                Dim rowfound As Boolean = False
                For iLocal As Integer = 0 To dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows.Count - 1
                    If dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("Id") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Id") Then
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("OverenskomstId") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverenskomstId")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("Navn") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Navn")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("Beskrivelse") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Beskrivelse")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("AntalDageTimer") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("AntalDageTimer")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("HvorMangeGange") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("HvorMangeGange")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("OverTid") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverTid")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("DateFrom") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateFrom")
                        dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows(iLocal)("DateTo") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateTo")
                        rowfound = True
                    End If
                Next
                ' New rule Ids become inserted rows. Local rules that are missing remotely are
                ' neither changed nor deleted.
                If rowfound = False Then
                    Dim dr As DataRow = dtlocal.Tables("OverenskomstArbejdstidsRegler").NewRow
                    dr("Id") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Id")
                    dr("OverenskomstId") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverenskomstId")
                    dr("Navn") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Navn")
                    dr("Beskrivelse") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("Beskrivelse")
                    dr("AntalDageTimer") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("AntalDageTimer")
                    dr("HvorMangeGange") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("HvorMangeGange")
                    dr("OverTid") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("OverTid")
                    dr("DateFrom") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateFrom")
                    dr("DateTo") = dt.Tables("OverenskomstArbejdstidsRegler").Rows(i)("DateTo")
                    dtlocal.Tables("OverenskomstArbejdstidsRegler").Rows.Add(dr)
                End If
            Next
            ' Nothing reaches the database if any earlier step threw, because the Catch skips this
            ' call.
            SQL_SaveDataset(dtlocal, dtadp, "OverenskomstArbejdstidsRegler", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Catch ex As Exception
        End Try
    End Sub

End Module
