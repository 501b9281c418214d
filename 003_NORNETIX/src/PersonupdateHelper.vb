''' <summary>
''' Creates user rows and plan rows in the Bruger_a and Bruger_planer tables for a person read from
''' an import structure. CreateNewProfil makes a full user row, and CreateChildProfil makes a
''' "#Child#" placeholder row once a father row exists. Both then read the row back to learn its
''' Id1. CreateNewBrugerPlaner uses such an Id1 to add a Bruger_planer row whose Plan_Ansat entry
''' draws on FindFirstNormPeriode. Every query text is built by concatenation, with string values
''' passed through SqlText, and anotherConn is forwarded to SQL_con when a caller supplies a
''' different connection string.
''' </summary>
Module PersonupdateHelper


    ''' <summary>
    ''' Creates a Bruger_a row for an imported person unless a row already has the same stored
    ''' CPR string or the same login name. Returns the new Id1, or -2 after a message box when the
    ''' user exists or the read-back fails.
    ''' </summary>
    Public Function CreateNewProfil(PStructure As PersonStructure.ai, FindRegionsBrugernavn As String, MailFomAD As String, Optional anotherConn As String = "")
        ' The CPR number is encrypted and turned into a string form, because CPRSTR rows store
        ' that form for numeric CPR values; a non-numeric CPR is matched and stored as given.
        Dim CPRSTR As String = ConnectPersonWithImport.ByteArrayToString(Encrypt(PStructure.CPR_nummer))
        Dim Ds1 As DataSet, Da1 As SqlClient.SqlDataAdapter
        ' Called this way, SQL_con returns an array holding the DataSet and its adapter (unpacked
        ' on the next line), so the adapter can later save rows added to the "Bruger" table; the
        ' calls below that pass False are assigned straight to a DataSet.
        Dim Res As Object() = SQL_con("SELECT * FROM Bruger_a   where CPRSTR='" & SqlText(If(IsNumeric(PStructure.CPR_nummer), CPRSTR, PStructure.CPR_nummer)) & "' or Bruger = '" & SqlText(FindRegionsBrugernavn) & "'", "Bruger", "", Nothing, True, True, anotherConn, "")
        Ds1 = Res(0) : Da1 = Res(1)

        ' A new row is made only when neither the CPR string nor the login name matched an
        ' existing row.
        If Ds1.Tables("Bruger").Rows.Count = 0 Then
            Dim CPRSTR2 As String = ""
            If IsNumeric(PStructure.CPR_nummer) Then
                CPRSTR2 = ConnectPersonWithImport.ByteArrayToString(Encrypt(PStructure.CPR_nummer))
            Else
                CPRSTR2 = PStructure.CPR_nummer
            End If
            Dim DRBruger As DataRow = Ds1.Tables("Bruger").NewRow
            ' CPRBI keeps the encrypted bytes and CPRSTR keeps the string form used by the lookups
            ' above and below.
            DRBruger.Item("CPRBI") = Encrypt(PStructure.CPR_nummer)
            DRBruger.Item("CPRSTR") = CPRSTR2
            DRBruger.Item("Bruger") = FindRegionsBrugernavn
            DRBruger.Item("Navn") = PStructure.Navn.ToString.Trim
            DRBruger.Item("Oprettet") = datotodate(DateTime.Now)
            DRBruger.Item("Adr") = PStructure.Adresse.ToString.Trim
            DRBruger.Item("Tlf") = ""
            DRBruger.Item("Tlfmob") = PStructure.Telefonnummer.ToString
            DRBruger.Item("Fnr") = "M"
            ' Postnr and Postdistrikt are joined with a space, so "1234" and "Town" become "1234
            ' Town".
            DRBruger.Item("Postby") = PStructure.Postnr.ToString & " " & PStructure.Postdistrikt.ToString
            DRBruger.Item("Mail") = ""
            DRBruger.Item("Log_Ud_Tid") = 20
            DRBruger.Item("LDAPTitle") = PStructure.Stilling.ToString.Trim
            DRBruger.Item("Titel") = 0
            DRBruger.Item("Oprettet_af") = 1
            DRBruger.Item("Exchange_Email") = MailFomAD.ToString()
            Ds1.Tables("Bruger").Rows.Add(DRBruger)
            ' The added row is written through the adapter returned by the first query, which is
            ' why the row was created from that same table.
            SQL_SaveDataset(Ds1, Da1, "Bruger", "", Nothing, True, "", "", "")
            Ds1.Clear()
            ' The read-back matches the CPR string and login name together, and orders by Id1
            ' descending so the newest matching row supplies the Id1. Top 1 leaves 0 or 1 rows, so
            ' a count other than 1 means the row was not found.
            Ds1 = SQL_con("SELECT Top 1 * FROM Bruger_a where CPRSTR = '" & SqlText(CPRSTR2) & "' and Bruger = '" & SqlText(FindRegionsBrugernavn) & "' order by Id1 desc", "Bruger_a", "", Nothing, False, True, anotherConn, "")
            If Ds1.Tables("Bruger_a").Rows.Count <> 1 Then
                MsgBox("Fejl")
                Return -2
            Else
                Return Ds1.Tables("Bruger_a").Rows(0)("Id1")
            End If
        Else
            MsgBox("Fejl i brugeroprettelse - bruger eksistere.")
            Return -2
        End If


    End Function


    ''' <summary>
    ''' Adds a "#Child#" row for the person only when a row with Id1 equal to FatherID exists, and
    ''' returns the new row's Id1, or -2 after a message box. Unlike CreateNewProfil it stores no
    ''' CPRBI, name or address.
    ''' </summary>
    Public Function CreateChildProfil(PStructure As PersonStructure.ai, FindRegionsBrugernavn As String, MailFomAD As String, FatherID As Integer, Optional anotherConn As String = "")
        Dim CPRSTRx As String = ConnectPersonWithImport.ByteArrayToString(Encrypt(PStructure.CPR_nummer))
        Dim Ds2 As DataSet
        Dim Da2 As SqlClient.SqlDataAdapter
        Dim Res As Object() = SQL_con("SELECT * FROM Bruger_a   where Id1 = " & FatherID, "Bruger", "", Nothing, True, True, anotherConn, "")
        Ds2 = Res(0) : Da2 = Res(1)

        ' Exactly one father row must exist; otherwise no child row is created.
        If Ds2.Tables("Bruger").Rows.Count = 1 Then
            Dim DRBruger As DataRow = Ds2.Tables("Bruger").NewRow
            Dim CPRSTR2 As String = ""
            If IsNumeric(PStructure.CPR_nummer) Then
                CPRSTR2 = ConnectPersonWithImport.ByteArrayToString(Encrypt(PStructure.CPR_nummer))
            Else
                CPRSTR2 = PStructure.CPR_nummer
            End If
            DRBruger.Item("CPRSTR") = CPRSTR2
            DRBruger.Item("Bruger") = "#Child#"
            DRBruger.Item("Navn") = ""
            DRBruger.Item("Oprettet") = datotodate(DateTime.Now)
            DRBruger.Item("Adr") = "" : DRBruger.Item("Tlf") = "" : DRBruger.Item("Tlfmob") = ""
            DRBruger.Item("Fnr") = "M"
            DRBruger.Item("Postby") = "" : DRBruger.Item("Mail") = ""
            DRBruger.Item("Log_Ud_Tid") = 20
            DRBruger.Item("LDAPTitle") = PStructure.Stilling
            DRBruger.Item("Titel") = 0
            DRBruger.Item("Oprettet_af") = 1
            DRBruger.Item("Exchange_Email") = ""
            Ds2.Tables("Bruger").Rows.Add(DRBruger)
            SQL_SaveDataset(Ds2, Da2, "Bruger", "", Nothing, True, "", "", "")
            Ds2.Clear()
            ' Several "#Child#" rows can share a CPR string, so descending Id1 order picks the row
            ' just saved.
            Ds2 = SQL_con("SELECT Top 1 * FROM Bruger_a where CPRSTR = '" & SqlText(CPRSTR2) & "' and Bruger = '#Child#'  order by Id1 desc", "Bruger_a", "", Nothing, False, True, anotherConn, "")
            If Ds2.Tables("Bruger_a").Rows.Count <> 1 Then
                MsgBox("Fejl")
                Return -2
            Else
                Return Ds2.Tables("Bruger_a").Rows(0)("Id1")
            End If
        Else
            MsgBox("Fejl i brugeroprettelse - bruger eksistere ikke.")
            Return -2
        End If

    End Function


    'Function har konverteret personlige data til Jit og har dermed oprettet en bruger og Id-nummer.
    'Nu skal der oprettes planer LCS For Brugeren
    Public Function CreateNewBrugerPlaner(Plannr As Integer,
                                          Lokalnogle As String,
                                          UserID As Integer,
                                          Inst As String,
                                          PStructure As PersonStructure.ai,
                                          RegionsBrugernavn As String,
                                          FatherID As Integer,
                                          Optional anotherConn As String = "",
                                          Optional DeleStilling As Boolean = False)

        ' Returns the UserID as an integer on success but a text message when the plan already
        ' exists, so callers must tell the two result types apart.
        Dim Res As Object()
        Dim Ds1 As DataSet, Da1 As SqlClient.SqlDataAdapter

        ' A plan counts as already present when a row has this UserID as FatherID and the same
        ' local key, Tjnummer and department code.
        Res = SQL_con("SELECT Top 1 * FROM Bruger_planer where FatherID ='" & UserID & "' and  Lnogle = '" & SqlText(Lokalnogle) & "' and Tjnummer = '" & SqlText(PStructure.Tjnummer) & "' and AfdKode = '" & SqlText(PStructure.Afdelingkode) & "'", "Bruger_planer", "", Nothing, True, True, anotherConn, "")
        Ds1 = Res(0) : Da1 = Res(1)
        If Ds1.Tables("Bruger_planer").Rows.Count = 0 Then

            ' When UserID already has a plan under the global local key, a new "#Child#" user is
            ' inserted below, and UserID is replaced by its identity, so the new plan row belongs
            ' to that child.
            Dim DsC4 As DataSet = SQL_con("SELECT Top 1 * FROM Bruger_planer where UserID = " & UserID & " and  Lnogle = '" & SqlText(ParameterGrouddata.Lokalnogle) & "' ", "Bruger", "", Nothing, False, True, anotherConn, "")
            Dim ErLokalbrugerUddat As Boolean = False
            If DsC4.Tables("Bruger").Rows.Count > 0 Then ErLokalbrugerUddat = True

            If ErLokalbrugerUddat Then
                ' The CPR goes in as the @CPR parameter, and the trailing SELECT of @@IDENTITY
                ' lets ExecuteScalar return the new row's Id1.
                Dim qrybruger As String = "INSERT INTO Bruger_a (CPRSTR,Bruger,Oprettet,Adr,Tlf,Tlfmob,Fnr,Postby,Mail,Log_Ud_Tid,LDAPTitle,Titel,Oprettet_af,Exchange_Email) VALUES(@CPR,'#Child#'," & datotodate(DateTime.Now) & ",'','','','','','',20,'',0,0,''); Select @@IDENTITY as identityvalue;"
                Using Scn1 As SqlClient.SqlConnection = New SqlClient.SqlConnection(If(anotherConn <> "", anotherConn, conn(0)))
                Scn1.Open()
                Dim Cmd1 As SqlClient.SqlCommand = New SqlClient.SqlCommand("If col_length('Bruger_a','Oprettet_af') is null ALTER TABLE Bruger ADD Oprettet_af int", Scn1)
                Dim Cmd2 As SqlClient.SqlCommand = New SqlClient.SqlCommand(qrybruger, Scn1)
                Cmd2.CommandType = CommandType.Text
                ' A numeric CPR is stored in encrypted string form, a non-numeric one as given,
                ' and Nothing as an empty string.
                Cmd2.Parameters.AddWithValue("@CPR", If(IsNumeric(PStructure.CPR_nummer), ConnectPersonWithImport.ByteArrayToString(Encrypt(PStructure.CPR_nummer)), If(PStructure.CPR_nummer, "")))
                'When an parent user has been identificated, register the child
                UserID = Cmd2.ExecuteScalar()
                Scn1.Close() : Scn1.Close()
                End Using
            End If

            Dim DRBPlaner As DataRow = Ds1.Tables("Bruger_planer").NewRow
            DRBPlaner.Item("Inst") = Inst.Trim
            DRBPlaner.Item("AfdKode") = PStructure.Afdelingkode.Trim
            DRBPlaner.Item("Tjnummer") = PStructure.Tjnummer
            DRBPlaner.Item("Lnogle") = Lokalnogle
            DRBPlaner.Item("UserID") = UserID
            DRBPlaner.Item("FatherID") = FatherID
            DRBPlaner.Item("Ledelsen") = "Nej"
            DRBPlaner.Item("transport") = 0
            DRBPlaner.Item("beredskabsplan") = "nej"
            DRBPlaner.Item("Lokal") = ""
            DRBPlaner.Item("Bet") = 1
            DRBPlaner.Item("Afd") = 1

            ' The id joins the regional login name and UserID in upper case, so "abc" and 42 give
            ' "ABC42".
            DRBPlaner.Item("id") = (RegionsBrugernavn & UserID).ToUpper
            DRBPlaner.Item("Aktive") = 1

            ' FKT starts at 3, and the checks run in order, so later matches win. A rule
            ' containing both 33306 and 33304 gives 2, and any rule containing 38888 gives 16.
            Dim FKT As Integer = 3
            If InStr(PStructure.Beregningsregel, "33306") > 0 Then FKT = 1
            If InStr(PStructure.Beregningsregel, "33305") > 0 Then FKT = 1
            If InStr(PStructure.Beregningsregel, "33304") <> 0 Then FKT = 2
            If InStr(PStructure.Beregningsregel, "38888") <> 0 Then FKT = 16

            ' Each case appends a comma and a pipe-separated entry to Plan_Ansat.
            ' Beskæftigelsesdecimal must have at least five characters: "09250" becomes "0.9250".
            ' The norm field comes from FindFirstNormPeriode and is -1 when the plan has no norm
            ' row.
            If Lokalnogle = ParameterGrouddata.Lokalnogle AndAlso DeleStilling = False Then
                '(1,20220101, 30000101,0, TJ 935,20.7,0, 95, 3| M)
                DRBPlaner.Item("Plan_Ansat") += "," & Plannr & "|20220101|30000101|0|Tj: " & PStructure.Tjnummer & "|" &
               PStructure.Beskæftigelsesdecimal.Substring(0, 1) & "." & PStructure.Beskæftigelsesdecimal.Substring(1, 4) & "|0|" &
               FindFirstNormPeriode(Plannr, anotherConn) & "|" & FKT & "|M"
            Else
                ' For another local key, or when DeleStilling is set, the entry uses the import's
                ' own start and end dates, a fixed 1.0000 and a norm field of 0.
                DRBPlaner.Item("Plan_Ansat") += "," & Plannr & "|" & PStructure.Startdato & "|" & PStructure.Slutdato & "|0|Tj: " & PStructure.Tjnummer & "|1.0000|0|0|" & FKT & "|M"
            End If
            Ds1.Tables("Bruger_planer").Rows.Add(DRBPlaner)
            ' The plan row is saved through the adapter from the duplicate check, on anotherConn.
            SQL_SaveDataset(Ds1, Da1, "Bruger_planer", "OpretSomVikar", Nothing, True, anotherConn, "", "")
            ' The returned UserID may be the child identity set above rather than the value passed
            ' in.
            Return UserID
        Else
            Return "Fejl - Bruger_planer " & UserID & " allerede oprettet"
        End If

    End Function


    ''' <summary>
    ''' Returns the Id1 of the lowest-Id1 norm row for the plan under the global local key, or -1
    ''' when there is none, read on anotherConn when given.
    ''' </summary>
    Public Function FindFirstNormPeriode(Plannr As Integer, Optional anotherConn As String = "")
        ' Ordering by id1 with Top 1 yields the lowest Id1 for that plan number.
        Dim DsN As DataSet = SQL_con("SELECT Top 1 * FROM Plan_Norm_Admin where Lnogle  = '" & SqlText(ParameterGrouddata.Lokalnogle) & "' and Aplan = " & Plannr & " order by id1", "Norm", "norm", Nothing, False, True, anotherConn, "")
        Dim tempID As Integer = -1
        If DsN.Tables("Norm").Rows.Count = 0 Then
            tempID = -1
        Else
            tempID = DsN.Tables("Norm").Rows(0).Item("Id1")
        End If
        Return tempID
    End Function


    ''' <summary>
    ''' Single quotes are doubled so a value fits inside a quoted SQL literal: O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function SqlText(Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

End Module
