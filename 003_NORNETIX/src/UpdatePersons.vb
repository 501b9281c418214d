Imports System.Data.SqlClient

''' <summary>
''' Imports fixed-width payroll records for one department into Bruger_a users and Bruger_planer
''' memberships.
''' </summary>
Public Class UpdatePersons
    'Program = UpOpdaterBrugerSDMetode
    Public Structure PersonStructure
        ''' <summary>
        ''' Every field is kept as trimmed text, and nothing is validated here. Dates and codes
        ''' reach Plan_Ansat exactly as read.
        ''' </summary>
        Dim Tjnummer As String              '   5 Tjenestenummer 5 5” 1 395 403 83, Fejl ved læsning af rekord: TJREKORD
        Dim Afdelingkode As String          '   4 Afdelingskode fx kolonologikode 9 4” V452 497 46, Fejl ved læsning af rekord: TJREKORD
        Dim Navn As String                  '  30 Navn 13 30” 810 724 39, Fejl ved læsning af rekord: TJREKORD
        Dim Adresse As String               '  30 Adresse 43 30” 1410 763 91, Fejl ved læsning af rekord: TJREKORD
        Dim Postnr As String                '   4 Postnummer 73 4” 8000 1012 467 23, Fejl ved læsning af rekord: TJREKORD
        Dim Postdistrikt As String          '  15 Postdistrikt 77 15” Aarhus C 1105 706 36, Fejl ved læsning af rekord: TJREKORD
        Dim Telefonnummer As String         '   8 Telefonnummer 92 8”, Fejl ved læsning af rekord: TJREKORD
        Dim Måneds_timelønnet As String     '   1 ”M” for månedslønnet, “T” for timelønnet 100 1” M 1136 758 48, Fejl ved læsning af rekord: TJREKORD
        Dim Tjenestekode As String          '   1 Tjenestekode 101 1” 75 482 79, Fejl ved læsning af rekord: TJREKORD
        Dim Beskæftigelsesdecimal As String '  5 Beskæftigelsesdecimal 102 5” 07386 21 53, Fejl ved læsning af rekord: TJREKORD
        Dim Ansættelsesdato As String       ' 8 Ansættelsesdato 107 8” 20081001 612 182 85, Fejl ved læsning af rekord: TJREKORD
        Dim CPR_nummer As String            ' 10 CPR-nummer 115 10” 661 809 53, Fejl ved læsning af rekord: TJREKORD
        Dim Stilling As String              ' 22 Stilling 125 22” Overlæge 602 431 59, Fejl ved læsning af rekord: TJREKORD
        Dim Stillingskode As String         '  4 Stillingskode fra XXL 147 4” S001 677 251 84, Fejl ved læsning af rekord: TJREKORD
        Dim Udbetalingsafspadseringskoden As String
        '  1 Udbetalingsafspadseringskode” U-kode 151 1” A 1033 780 83, Fejl ved læsning af rekord: TJREKORD
        Dim Startdato As String             '  8 Startdato fx stillingsstart 152 8” 20090101 605 744 85, Fejl ved læsning af rekord: TJREKORD
        Dim Slutdato As String              '  8 Slutdato fx den dato stillingen ophører 160 8” 20110101 381 240 60, Fejl ved læsning af rekord: TJREKORD
        Dim Beregningsregel As String       ' 20 Beregningsregel 168 20” 1189 450 93, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_aftentimer As String      '  1 Regel aftentimer 188 1” 0 820 1 35, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_aftentimer_811 As String  '  1 Regel aftentimer 8-11 189 1” 0 734 1 36, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_nattimer As String        '  1 Regel nattimer 190 1” 0 966 1 25, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_nattimer_811 As String    '  1 Regel nattimer 8-11 191 1” 0 955 1 152, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_lørdagstimer As String    '  1 Regel lørdagstimer 192 1” 0 637 1 209, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_søndagstimer As String    '  1 Regel søndagstimer 193 1” 0 446 1 48, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_særlig_aften_nat As String
        '  1 Regel særlig aften-nat 194 1” 0731 249, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_SH_timer As String        '  1 Regel særlig hensyn timer 195 1” 0 149 7 52, Fejl ved læsning af rekord: TJREKORD
        Dim Regel_SH_tillæg As String       '  6 Regel særlig hensyn tillæg g 196 6”0,0001,30,0011,5511952, Fejl ved læsning af rekord: TJREKORD
        Dim Kode_for_SH_regel As String     '  2 Kode for særlig hensyn regel 202 2” 512 311, Fejl ved læsning af rekord: TJREKORD
        Dim Afviklingsperiode As String     '  2 Afviklingsperiode i dage 204 2” 5 444 22, Fejl ved læsning af rekord: TJREKORD
        Dim Tillad_udbetaling As String     '  ”1” for tillad udbetal., Fejl ved læsning af rekord: TJREKORD
    End Structure

    ''' <summary>
    ''' Fields are contiguous; each start is the previous start plus its width, e.g. Navn 13+30
    ''' gives Adresse at 43. The record must be at least 207 characters, or Substring throws. Trim
    ''' turns an all-blank field into "".
    ''' </summary>
    Shared Function UdfyldStructure(PersonDat As String) As PersonStructure
        ' Sådent returnere vi en værdi type

        Dim PersStruc As New PersonStructure With {
        .Tjnummer = PersonDat.Substring(4, 5).Trim,              '   5 Tjenestenummer 5 5” 1 395 403 83, Fejl ved læsning af rekord: TJREKORD
        .Afdelingkode = PersonDat.Substring(9, 4).Trim,          '   4 Afdelingskode fx kolonologikode 9 4” V452 497 46, Fejl ved læsning af rekord: TJREKORD
        .Navn = PersonDat.Substring(13, 30).Trim,                '  30 Navn 13 30” 810 724 39, Fejl ved læsning af rekord: TJREKORD
        .Adresse = PersonDat.Substring(43, 30).Trim,             '  30 Adresse 43 30” 1410 763 91, Fejl ved læsning af rekord: TJREKORD
        .Postnr = PersonDat.Substring(73, 4).Trim,               '   4 Postnummer 73 4” 8000 1012 467 23, Fejl ved læsning af rekord: TJREKORD
        .Postdistrikt = PersonDat.Substring(77, 15).Trim,        '  15 Postdistrikt 77 15” Aarhus C 1105 706 36, Fejl ved læsning af rekord: TJREKORD
        .Telefonnummer = PersonDat.Substring(92, 8).Trim,        '   8 Telefonnummer 92 8”, Fejl ved læsning af rekord: TJREKORD
        .Måneds_timelønnet = PersonDat.Substring(100, 1).Trim,   '   1 ”M” for månedslønnet, “T” for timelønnet 100 1” M 1136 758 48, Fejl ved læsning af rekord: TJREKORD
        .Tjenestekode = PersonDat.Substring(101, 1).Trim,        '   1 Tjenestekode 101 1” 75 482 79, Fejl ved læsning af rekord: TJREKORD
        .Beskæftigelsesdecimal = PersonDat.Substring(102, 5).Trim,'  5 Beskæftigelsesdecimal 102 5” 07386 21 53, Fejl ved læsning af rekord: TJREKORD
        .Ansættelsesdato = PersonDat.Substring(107, 8).Trim,      ' 8 Ansættelsesdato 107 8” 20081001 612 182 85, Fejl ved læsning af rekord: TJREKORD
        .CPR_nummer = PersonDat.Substring(115, 10).Trim,          ' 10 CPR-nummer 115 10” 661 809 53, Fejl ved læsning af rekord: TJREKORD
        .Stilling = PersonDat.Substring(125, 22).Trim,            ' 22 Stilling 125 22” Overlæge 602 431 59, Fejl ved læsning af rekord: TJREKORD
        .Stillingskode = PersonDat.Substring(147, 4).Trim,        '  4 Stillingskode fra XXL 147 4” S001 677 251 84, Fejl ved læsning af rekord: TJREKORD
        .Udbetalingsafspadseringskoden = PersonDat.Substring(151, 1).Trim, '  1 Udbetalingsafspadseringskode” U-kode 151 1” A 1033 780 83, Fejl ved læsning af rekord: TJREKORD
        .Startdato = PersonDat.Substring(152, 8).Trim,            '  8 Startdato fx stillingsstart 152 8” 20090101 605 744 85, Fejl ved læsning af rekord: TJREKORD
        .Slutdato = PersonDat.Substring(160, 8).Trim,             '  8 Slutdato fx den dato stillingen ophører 160 8” 20110101 381 240 60, Fejl ved læsning af rekord: TJREKORD
        .Beregningsregel = PersonDat.Substring(168, 20).Trim,     ' 20 Beregningsregel 168 20” 1189 450 93, Fejl ved læsning af rekord: TJREKORD
        .Regel_aftentimer = PersonDat.Substring(188, 1).Trim,     '  1 Regel aftentimer 188 1” 0 820 1 35, Fejl ved læsning af rekord: TJREKORD
        .Regel_aftentimer_811 = PersonDat.Substring(189, 1).Trim, '  1 Regel aftentimer 8-11 189 1” 0 734 1 36, Fejl ved læsning af rekord: TJREKORD
        .Regel_nattimer = PersonDat.Substring(190, 1).Trim,       '  1 Regel nattimer 190 1” 0 966 1 25, Fejl ved læsning af rekord: TJREKORD
        .Regel_nattimer_811 = PersonDat.Substring(191, 1).Trim,   '  1 Regel nattimer 8-11 191 1” 0 955 1 152, Fejl ved læsning af rekord: TJREKORD
        .Regel_lørdagstimer = PersonDat.Substring(192, 1).Trim,   '  1 Regel lørdagstimer 192 1” 0 637 1 209, Fejl ved læsning af rekord: TJREKORD
        .Regel_søndagstimer = PersonDat.Substring(193, 1).Trim,   '  1 Regel søndagstimer 193 1” 0 446 1 48, Fejl ved læsning af rekord: TJREKORD
        .Regel_særlig_aften_nat = PersonDat.Substring(194, 1).Trim,'  1 Regel særlig aften-nat 194 1” 0731 249, Fejl ved læsning af rekord: TJREKORD
        .Regel_SH_timer = PersonDat.Substring(195, 1).Trim,       '  1 Regel særlig hensyn timer 195 1” 0 149 7 52, Fejl ved læsning af rekord: TJREKORD
        .Regel_SH_tillæg = PersonDat.Substring(196, 6).Trim,      '  6 Regel særlig hensyn tillæg g 196 6”0,0001,30,0011,5511952, Fejl ved læsning af rekord: TJREKORD
        .Kode_for_SH_regel = PersonDat.Substring(202, 2).Trim,    '  2 Kode for særlig hensyn regel 202 2” 512 311, Fejl ved læsning af rekord: TJREKORD
        .Afviklingsperiode = PersonDat.Substring(204, 2).Trim,    '  2 Afviklingsperiode i dage 204 2” 5 444 22, Fejl ved læsning af rekord: TJREKORD
        .Tillad_udbetaling = PersonDat.Substring(206, 1).Trim     '  ”1” for tillad udbetal., Fejl ved læsning af rekord: TJREKORD
                      }
        Return PersStruc
    End Function
    Shared Sub UpDatePerson(Aplan As Integer, Inst As String, AfdCode As String)
        ' Runs only when the local key is "Testdb999". Any other key returns before reading
        ' anything.
        If Lokalnogle <> "Testdb999" Then
            Exit Sub
        End If
        ' Først find alle ubehandlede i databasen på denne arbejdsplads
        Dim temp As String
        Dim temp2 As Object
        Dim linecount As Integer = 0

        Dim MedhStruc As PersonStructure
        Dim FraDato As String
        Dim TilDato As String
        Dim Afd As String
        Dim Bet As String
        Dim Navn As String
        Dim Infostilling As String
        Dim Forside As String
        Dim Exchange_Email As String
        Dim Tjnr As String
        Dim CPRnr As String
        Dim Stilling As String
        Dim Ansættelsesgrad As String
        Dim Beregningsregel As String

        ' The ORDER BY is required. Batch detection compares each row with the one before it, so
        ' rows with the same CPR and Updated must be adjacent. StartDate order makes the periods
        ' of a batch get appended chronologically.
        temp = "SELECT  * FROM Bruger_Planer_Data_SD   where Processed = 0  and AfdCode = '" & SqlText(AfdCode) & "' and InstCode = '" & SqlText(Inst) & "'  order by CPR,Updated, StartDate"
        ' With these arguments SQL_con returns the DataSet and its adapter. The adapter is kept to
        ' write Processed back.
        temp2 = SQL_con(temp, "Data", "Bruger_Planer_Data_SD", Nothing, True, True, "", "")
        Dim Givedata As DataSet = CType(temp2(0), DataSet)
        Dim Da = CType(temp2(1), SqlClient.SqlDataAdapter)
        ' The first row counts as a new batch unless its Updated is 0 and its CPR is empty.
        Dim isdistinctX As Integer = 0
        Dim IsdistinctPerson As Boolean = True
        Dim IsdistinctPersonStr = ""
        Dim PlanAnsatold = ""
        For linecount = 0 To Givedata.Tables("Data").Rows.Count - 1
            ' Hvis disitinctperson er true bliver en ny person fundet i dataSet, som ikke har været der før. dvs ALVOVIA har updateret datoerne
            If isdistinctX <> Givedata.Tables("Data").Rows(linecount)("Updated") OrElse IsdistinctPersonStr <> Givedata.Tables("Data").Rows(linecount)("CPR") Then
                IsdistinctPerson = True
                isdistinctX = Givedata.Tables("Data").Rows(linecount)("Updated")
                IsdistinctPersonStr = Givedata.Tables("Data").Rows(linecount)("CPR")
            Else
                IsdistinctPerson = False
            End If

            ' AND binds tighter than OR, so this reads as (key, Front and exact AfdCode) or (key,
            ' Front and AfdCode LIKE pattern).
            temp = "SELECT  * FROM [Plan] where Lnogle = '" & SqlText(Lokalnogle) & "' and Front = 'Ja' and AfdCode = '" & SqlText(AfdCode) & "' or Lnogle = '" & SqlText(Lokalnogle) & "' and Front = 'Ja' and AfdCode like  '%," & SqlText(AfdCode) & ",%'"
            Dim PlanDataset As DataSet = SQL_con(temp, "Plan", "Bruger_Planer_Data_Planer", Nothing, False, True, "", "")
            Dim DatasetPlantype = 0
            If PlanDataset.Tables("Plan").Rows.Count = 0 Then
                DatasetPlantype = 0
            End If
            If PlanDataset.Tables("Plan").Rows.Count = 1 Then
                DatasetPlantype = 1
            End If
            If PlanDataset.Tables("Plan").Rows.Count > 1 Then
                DatasetPlantype = 2
            End If

            ' Only exactly one matching front plan lets a row be imported. With zero or several
            ' plans the row keeps Processed = 0 and is read again on the next run.
            If DatasetPlantype = 1 Then
                MedhStruc = New PersonStructure
                MedhStruc = UdfyldStructure(Givedata.Tables("Data").Rows(linecount)("Data").ToString)
                CPRnr = MedhStruc.CPR_nummer
                ' Upper-cased with underscores. It prefixes the membership id, e.g. "a b" with
                ' user id 42 gives "A_B42".
                Navn = MedhStruc.Navn.Replace(" ", "_").ToUpper
                ' The unaltered name, stored in Bruger_a.Navn.
                Infostilling = MedhStruc.Navn
                Tjnr = MedhStruc.Tjnummer
                Stilling = MedhStruc.Stilling
                ' Imported persons always get Afd and Bet 1.
                Afd = 1
                Bet = 1
                ' The five digits become one integer digit and four decimals, e.g. "07386" gives
                ' "0.7386". The field must hold at least five characters after trimming, or
                ' Substring throws.
                Ansættelsesgrad = MedhStruc.Beskæftigelsesdecimal.Substring(0, 1) + "." + MedhStruc.Beskæftigelsesdecimal.Substring(1, 4)
                Exchange_Email = ""
                FraDato = MedhStruc.Startdato
                TilDato = MedhStruc.Slutdato
                Beregningsregel = MedhStruc.Beregningsregel
                ' -1 marks Forside as undecided. The rule code "33217" fixes Forside 2 and rule 3
                ' and skips the title matching.
                Forside = -1
                If MedhStruc.Beregningsregel = "33217" Then
                    Forside = 2
                    Beregningsregel = 3
                End If

                ' The title checks run in order and each match overwrites the previous one, so the
                ' last match wins. "overlæge" also contains "læge" and ends as 1/2, and
                ' "afdelingssygeplejerske" ends as 1/3. If nothing matches, Forside stays -1 and
                ' Beregningsregel keeps the raw field.
                If Forside = -1 Then
                    If InStr(Stilling.ToLower, "læge".ToLower) Then
                        Forside = 2
                        Beregningsregel = 1
                    End If
                    If InStr(Stilling.ToLower, "overlæge".ToLower) Then
                        Forside = 1
                        Beregningsregel = 2
                    End If
                    If InStr(Stilling.ToLower, "sekretær".ToLower) Then
                        Forside = 2
                        Beregningsregel = 4
                    End If
                    If InStr(Stilling.ToLower, "Sygeplejerske".ToLower) Then
                        Forside = 2
                        Beregningsregel = 3
                    End If
                    If InStr(Stilling.ToLower, "Afdelingssygeplejerske".ToLower) Then
                        Forside = 1
                        Beregningsregel = 3
                    End If
                    If InStr(Stilling.ToLower, "social".ToLower) Then
                        Forside = 1
                        Beregningsregel = 5
                    End If

                End If


                ' TOP 1 means only the first user with this CPR is used. The adapter is kept to
                ' insert a new user when none exists.
                temp2 = SQL_con("SELECT Top 1 * FROM Bruger_a where CPR = '" & SqlText(CPRnr) & "'", "Bruger", "", Nothing, True, True, "", "")
                Dim BrugerDataset As DataSet = CType(temp2(0), DataSet)
                Dim Daa = CType(temp2(1), SqlClient.SqlDataAdapter)
                Dim Id1 As DataSet = CType(SQL_con("SELECT ISNULL(MAX(Id1), 0) AS Id1 FROM Bruger_a", "Id1", "Bruger_Planer_Data_Planer", Nothing, False, True, "", ""), DataSet)
                If BrugerDataset.Tables("Bruger").Rows.Count = 0 Then
                    Dim nyBrugerRow As DataRow = BrugerDataset.Tables("Bruger").NewRow
                    nyBrugerRow("CPR") = CPRnr
                    ' & binds looser than +, so an Id1 of 5 gives "AU1005".
                    nyBrugerRow("Bruger") = "AU" & CInt(Id1.Tables("Id1").Rows(0)("Id1")) + 1000
                    nyBrugerRow("Navn") = Infostilling
                    nyBrugerRow("Oprettet") = datotodate(Date.Now)
                    nyBrugerRow("Adr") = ""
                    nyBrugerRow("Tlf") = ""
                    nyBrugerRow("Tlfmob") = ""
                    nyBrugerRow("Fnr") = "M"
                    nyBrugerRow("Postby") = ""
                    If InStr(Lokalnogle, "GALNELIA") = 0 Then
                        nyBrugerRow("Mail") = Exchange_Email
                    Else
                        nyBrugerRow("Mail") = ""
                    End If
                    nyBrugerRow("Log_Ud_Tid") = 20
                    nyBrugerRow("LDAPTitle") = Stilling
                    nyBrugerRow("Titel") = 0
                    nyBrugerRow("Oprettet_af") = 1
                    nyBrugerRow("Exchange_Email") = Exchange_Email

                    BrugerDataset.Tables("Bruger").Rows.Add(nyBrugerRow)
                    SQL_SaveDataset(BrugerDataset, Daa, "Bruger", "", Nothing, True, "", "", "")
                End If

                ' Re-read so the Id1 of a user inserted just above is available. The table is
                ' named Bruger_a from here on.
                BrugerDataset.Clear()
                BrugerDataset = SQL_con("SELECT Top 1 * FROM Bruger_a where CPR = '" & SqlText(CPRnr) & "'", "Bruger_a", "", Nothing, False, True, "", "")
                ' Only warns and does not stop the loop.
                If BrugerDataset.Tables("Bruger_a").Rows.Count <> 1 Then
                    MsgBox("Fejl")
                End If
                ' Membership is keyed by person, local key and the service number column of the
                ' import row, so one person can hold one membership per service number.
                temp2 = SQL_con("SELECT Top 1 * FROM Bruger_planer where FatherID ='" & SqlText(BrugerDataset.Tables("Bruger_a").Rows(0)("Id1")) & "' and  Lnogle = '" & SqlText(Lokalnogle) & "' and Tjnummer = '" & SqlText(Givedata.Tables("Data").Rows(linecount)("Tjnr")) & "'", "Bruger_planer", "", Nothing, True, True, "", "")
                Dim Bruger_planer As DataSet = CType(temp2(0), DataSet)
                Dim Db = CType(temp2(1), SqlClient.SqlDataAdapter)
                Dim planid1 As Integer = PlanDataset.Tables("Plan").Rows(0)("id").ToString()

                If Bruger_planer.Tables("Bruger_planer").Rows.Count = 0 Then
                    ' Checks whether this person already has a membership under this key with
                    ' another service number. If so, the new membership gets a separate child
                    ' user.
                    Dim sqlinline1 As DataSet = SQL_con("SELECT Top 1 * FROM Bruger_planer where UserID = " & CInt(BrugerDataset.Tables("Bruger_a").Rows(0)("Id1")) & " and  Lnogle = '" & SqlText(Lokalnogle) & "' ", "Bruger", "", Nothing, False, True, "", "")
                    ' Nødvendigt at tjke op på dette sådan så vi sikre hvis der er blevet noget galt afgårde i  denne tabel, sådan copy skal laves fra en normal bruger
                    Dim vikarbrugertjek = False
                    If sqlinline1.Tables("Bruger").Rows.Count > 0 Then
                        vikarbrugertjek = True
                    End If

                    Dim Planbrugerid As Integer = BrugerDataset.Tables("Bruger_a").Rows(0)("Id1")
                    Dim PlanFatherID As Integer = BrugerDataset.Tables("Bruger_a").Rows(0)("Id1")
                    ' The child Bruger_a row is marked '#Child#'. The new membership's UserID
                    ' points to the child while FatherID stays the original person's Id1.
                    If vikarbrugertjek Then

                        Dim sql4 = "INSERT INTO Bruger_a (CPR,Bruger,Oprettet,Adr,Tlf,Tlfmob,Fnr,Postby,Mail,Log_Ud_Tid,LDAPTitle,Titel,Oprettet_af,Exchange_Email) VALUES(@CPR,'#Child#'," & datotodate(Date.Now) & ",'','','','','','',20,'',0,0,''); " & "Select @@IDENTITY as identityvalue;"

                        Dim cn As New SqlConnection(conn(0))

                        ' Exits the whole import, not just this row, when the connection string
                        ' names no database.
                        If cn.Database = "" Then
                            Exit Sub
                        End If

                        cn.Open()
                        Dim sql42 = "If col_length('Bruger_a','Oprettet_af') is null ALTER TABLE Bruger ADD Oprettet_af int"
                        Dim SqlCom42 As New SqlCommand(sql42, cn)
                        Dim SqlCom4 As New SqlCommand(sql4, cn) With {
                        .CommandType = CommandType.Text
                    }
                        SqlCom4.Parameters.AddWithValue("@CPR", CPRnr)
                        ' The batch ends with SELECT @@IDENTITY, so ExecuteScalar returns the new
                        ' child's id.
                        Planbrugerid = CType(SqlCom4.ExecuteScalar(), Integer)
                        cn.Close()
                    End If

                    Dim nyBrugerRow As DataRow = Bruger_planer.Tables("Bruger_planer").NewRow
                    nyBrugerRow("Inst") = Inst
                    nyBrugerRow("AfdKode") = AfdCode.Trim
                    nyBrugerRow("Tjnummer") = Givedata.Tables("Data").Rows(linecount)("Tjnr")
                    nyBrugerRow("Lnogle") = Lokalnogle
                    nyBrugerRow("UserID") = Planbrugerid
                    nyBrugerRow("FatherID") = PlanFatherID
                    nyBrugerRow("Ledelsen") = "Nej"  ' Skal sendes med for at definere hvilke personer der har ledelession
                    nyBrugerRow("transport") = 0
                    nyBrugerRow("beredskabsplan") = "nej"
                    nyBrugerRow("Lokal") = ""
                    nyBrugerRow("Bet") = Bet
                    nyBrugerRow("Afd") = Afd   ' Arbejds Afdeling i forhold til det selskab som personen er ansat af.
                    nyBrugerRow("id") = Navn & Planbrugerid
                    nyBrugerRow("Aktive") = 1
                    ' Plan_Ansat entry layout: plan id|from|to|0|"Tj: "+service no.|employment
                    ' degree|Forside|0|rule|"M"|then the raw payroll codes. Field 2 must stay the
                    ' end date because ClearFuturePlanAnsat reads it. Each entry is prefixed with
                    ' a comma, so entries split on ",".
                    nyBrugerRow("Plan_Ansat") += "," & planid1 & "|" & FraDato & "|" & TilDato & "|" & 0 & "|Tj: " & Tjnr & "|" & Ansættelsesgrad & "|" & Forside & "|" & 0 & "|" & Beregningsregel & "|" & "M" & "|" & MedhStruc.Måneds_timelønnet & "|" & MedhStruc.Tjenestekode & "|" & MedhStruc.Stillingskode & "|" & MedhStruc.Udbetalingsafspadseringskoden & "|" & MedhStruc.Beregningsregel & "|" & MedhStruc.Regel_aftentimer & "|" & MedhStruc.Regel_aftentimer_811 & "|" & MedhStruc.Regel_nattimer & "|" & MedhStruc.Regel_nattimer_811 & "|" & MedhStruc.Regel_lørdagstimer & "|" & MedhStruc.Regel_søndagstimer & "|" & MedhStruc.Regel_særlig_aften_nat & "|" & MedhStruc.Regel_SH_timer & "|" & MedhStruc.Regel_SH_tillæg & "|" & MedhStruc.Kode_for_SH_regel & "|" & MedhStruc.Afviklingsperiode & "|" & MedhStruc.Tillad_udbetaling
                    Bruger_planer.Tables("Bruger_planer").Rows.Add(nyBrugerRow)
                    SQL_SaveDataset(Bruger_planer, Db, "Bruger_planer", "OpretSomVikar", Nothing, True, "", "", "")
                Else
                    ' Existing membership: on the first row of a batch, periods ending after the
                    ' new start date are dropped, then the new period is appended. For example,
                    ' with a new start of 20090101, a period ending 20081231 is kept and one
                    ' ending 20110101 is removed.
                    If IsdistinctPerson Then
                        PlanAnsatold = Bruger_planer.Tables("Bruger_planer").Rows(0)("Plan_Ansat")
                        ' TrimEnd leaves the leading comma, so the "," & entry appended next keeps
                        ' the list comma-separated. An all-cleared list becomes "".
                        Bruger_planer.Tables("Bruger_planer").Rows(0)("Plan_Ansat") = ClearFuturePlanAnsat(Bruger_planer.Tables("Bruger_planer").Rows(0)("Plan_Ansat"), FraDato).ToString.TrimEnd(",")
                    End If
                    Dim ndf As Integer = FindNormFromOldNorm(PlanAnsatold, FraDato, TilDato, Tjnr, MedhStruc.Beregningsregel, MedhStruc.Stillingskode)
                    Bruger_planer.Tables("Bruger_planer").Rows(0)("Plan_Ansat") += "," & planid1 & "|" & FraDato & "|" & TilDato & "|" & 0 & "|Tj: " & Tjnr & "|" & Ansættelsesgrad & "|" & Forside & "|" & 0 & "|" & Beregningsregel & "|" & "M" & "|" & MedhStruc.Måneds_timelønnet & "|" & MedhStruc.Tjenestekode & "|" & MedhStruc.Stillingskode & "|" & MedhStruc.Udbetalingsafspadseringskoden & "|" & MedhStruc.Beregningsregel & "|" & MedhStruc.Regel_aftentimer & "|" & MedhStruc.Regel_aftentimer_811 & "|" & MedhStruc.Regel_nattimer & "|" & MedhStruc.Regel_nattimer_811 & "|" & MedhStruc.Regel_lørdagstimer & "|" & MedhStruc.Regel_søndagstimer & "|" & MedhStruc.Regel_særlig_aften_nat & "|" & MedhStruc.Regel_SH_timer & "|" & MedhStruc.Regel_SH_tillæg & "|" & MedhStruc.Kode_for_SH_regel & "|" & MedhStruc.Afviklingsperiode & "|" & MedhStruc.Tillad_udbetaling
                    SQL_SaveDataset(Bruger_planer, Db, "Bruger_planer", "OpretSomVikar", Nothing, True, "", "", "")
                End If

                ' Each row is marked processed and saved on its own. If a later row fails, rows
                ' already written are not imported again.
                Givedata.Tables("Data").Rows(linecount)("Processed") = 1
                SQL_SaveDataset(Givedata, Da, "Data", "Gemmer Data", Nothing, True, "", "", "")

            Else
                ' der noget galt i opsæning af plan. der er flere planer godkendt til denne person.
            End If

        Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside SQL literals. Nothing and DBNull become "".
    ''' </summary>
    Private Shared Function SqlText(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Private Shared Function FindNormFromOldNorm(OldPlanAnsat As String, Fra_dato As String, Til_dato As String, Tjnr As String, Beregningsregel As String, Stillingskode As String)
        Return CStr(0)
    End Function
    ''' <summary>
    ''' Precondition: Plan_Ansat holds at least one comma-separated entry, and each entry has at
    ''' least three "|" fields, or indexing field 2 throws. The result starts and ends with a comma.
    ''' </summary>
    Private Shared Function ClearFuturePlanAnsat(Plan_Ansat As String, FirstNewPeriode As String)
        Dim newPlanAnsat As String = ","
        Dim PlanAnsatOpstil As String() = Plan_Ansat.Trim(",").Split(",")
        For y = 0 To PlanAnsatOpstil.Length - 1
            ' Dates are yyyyMMdd text, so string comparison follows date order. An empty end date
            ' compares lower than any date, so that period is kept.
            If PlanAnsatOpstil(y).Split("|")(2) <= FirstNewPeriode Then
                newPlanAnsat = newPlanAnsat & PlanAnsatOpstil(y) & ","
            End If
        Next
        Return newPlanAnsat
    End Function


End Class
