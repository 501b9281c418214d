' Links staff rows imported into Bruger_Planer_Data_SD_Production to users already on the plan
' Plannr, or creates new users from them. On load it fills two grids: DGVNornetix with plan users
' that have no Tjnummer but are employed into the future, and DGVPersonUpdate with imported rows
' for the plan's department codes that are not yet linked. Pairing decrypts the selected import
' row and writes its CPR, Tjnr, AfdKode and Inst onto the selected user, then moves that user's
' codes with ConvertCodeInUserCode. Creation looks the person up in Active Directory, or builds a
' placeholder username, and creates a profile or child profile. Callers set Plannr, AfsCodes and
' Inst before the form loads; both grids are refilled after each change.
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.Security.Cryptography
Imports System.Text

Imports System.Linq
Imports Independentsoft.Exchange

Public Class ConnectPersonWithImport
    Public Plannr As Integer = 0
    ''' <summary>
    ''' Comma-separated list whose entries are either a plain AfdCode or "Inst#AfdCode"; plain
    ''' entries are paired with the Inst field in UdfyldDGVPersonOpdatering.
    ''' </summary>
    Public AfsCodes As String = ""
    Public Inst As String = ""

    ''' <summary>
    ''' Fills DGVNornetix before DGVPersonUpdate, then sets which buttons show. With no AfsCodes the
    ''' form stays open with both grids empty.
    ''' </summary>
    Private Sub ConnectPersonWithImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If AfsCodes = "" Then
            MsgBox("Ingen Afsnitskode på planen")
            Exit Sub
        End If

        UdfyldDGVNornetix()

        UdfyldDGVPersonOpdatering()

        ' Wrapping both the list and the domain in commas makes this an exact token match, so a
        ' domain that is only part of a listed name does not match.
        If InStr(",exdomain,", "," + System.Environment.UserDomainName.ToLower + ",") > 0 Then
            ParreUserAdmin.Visible = True
        Else
            ParreUserAdmin.Visible = False
        End If
        ' When TopInst is Nothing or not one of the listed codes, directory-based creation and
        ' normal pairing are hidden, leaving only creation without AD and admin pairing.
        If TopInst Is Nothing OrElse (InStr(",8S,7Æ,", TopInst.ToString) = 0 AndAlso TopInst IsNot Nothing) Then
            CreateNewUser.Visible = False
            CreateWithoutAD.Visible = True
            ParreUserAdmin.Visible = True
            ParreUser.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s; Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlTekst(Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Escapes LDAP filter special characters as backslash plus hex. The backslash is replaced
    ''' first so the escapes added afterwards are not escaped again; e.g. a*b becomes a\2ab.
    ''' </summary>
    Private Function LdapTekst(Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

    Private Sub UdfyldDGVNornetix()
        ' The form cannot work without at least one norm period on the plan, so it is closed
        ' instead of filled.
        If PersonupdateHelper.FindFirstNormPeriode(Plannr) = -1 Then
            MsgBox("Der er ikke opsat en normperiode - der skal være mindst en normperiode opsat under 'Rediger' -> 'Personale' -> 'Normperioder'")
            Me.Close()
            Exit Sub
        End If
        ' AND binds tighter than OR, so the Lnogle and Plan_Ansat tests are repeated on both sides
        ' to cover an empty and a null Tjnummer. The pattern ",Plannr|" matches the plan as a
        ' whole token: for Plannr 12 it matches ",12|" but not ",112|".
        Dim SQLText = "SELECT Bruger, Navn, UserId, FatherId, Id1,id,Plan_Ansat,AfspLocal,Kompetence_alle,Kompetence FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID where Lnogle = '" & SqlTekst(Lokalnogle) & "' and Tjnummer = '' and Plan_Ansat like '%," & Plannr & "|%' or Lnogle = '" & SqlTekst(Lokalnogle) & "' and Tjnummer is null  and Plan_Ansat like '%," & Plannr & "|%'  order by id "

        Dim Ds As New DataSet
        Ds = SQL_con(SQLText, "Persons", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")

        ' Columns are rebuilt on each call so that refilling never duplicates them.
        DGVNornetix.Columns.Clear()
        DGVNornetix.Rows.Clear()
        DGVNornetix.Columns.Add("Brugernavn", "Brugernavn")
        DGVNornetix.Columns.Add("Navn", "Navn")
        DGVNornetix.Columns.Add("Ini", "Ini")
        DGVNornetix.Columns.Add("Plan_Ansat", "Plan_Ansat")
        DGVNornetix.Columns.Add("Tjnr", "Tjnr")
        DGVNornetix.Columns.Add("UserID", "UserID")
        DGVNornetix.Columns.Add("FatherID", "FatherID")
        DGVNornetix.Columns.Add("Ansat_decimal", "Ansat_decimal")
        For i = 0 To Ds.Tables("Persons").Rows.Count - 1
            ' Only users for whom Ansat_I_Fremtid answers "Ja" for this plan are listed.
            If Ansat_I_Fremtid(Plannr, Ds.Tables("Persons").Rows(i).Item("Plan_Ansat").ToString) = "Ja" Then
                ' The Ini column receives the id field. The Tjnr column receives the result of
                ' Find_lonnummer with its "Tj: " prefix removed. Only seven values are passed, so
                ' Ansat_decimal stays empty. Navn is looked up from FatherID.
                DGVNornetix.Rows.Add(Ds.Tables("Persons").Rows(i).Item("Bruger"), Id1toNavn(Ds.Tables("Persons").Rows(i).Item("FatherID")), Ds.Tables("Persons").Rows(i).Item("id"), Ds.Tables("Persons").Rows(i).Item("Plan_Ansat").ToString, Find_lonnummer(Ds.Tables("Persons").Rows(i).Item("Plan_Ansat").ToString.Split(","), datotodate(Date.Now), 99981231, "0").ToString.Replace("Tj: ", ""), Ds.Tables("Persons").Rows(i).Item("UserID").ToString, Ds.Tables("Persons").Rows(i).Item("FatherID").ToString)
            End If
        Next
    End Sub

    Private Sub UdfyldDGVPersonOpdatering()

        ' Trimming commas first keeps leading or trailing commas from producing empty entries at
        ' the ends.
        Dim AfsArray = AfsCodes.Trim(",").Split(",")
        Dim AfsSQLSTR As String = ""
        For i = 0 To AfsArray.Length - 1
            If AfsSQLSTR <> "" Then
                AfsSQLSTR += " or "
            End If
            ' Example: AfsCodes ",A1,X#B2," yields "AfdCode = 'A1' and '<Inst>' like '%' +
            ' InstCode + '%' or AfdCode = 'B2' and 'X' like ...". The LIKE is reversed, so the
            ' given institution text must contain the row's InstCode.
            Dim AfsSplit = AfsArray(i).Split("#")
            If AfsSplit.Length = 1 Then
                AfsSQLSTR += "AfdCode = '" & SqlTekst(AfsArray(i)) & "' and  '" & SqlTekst(Inst) & "' like '%' + InstCode + '%'"
            Else
                AfsSQLSTR += "AfdCode = '" & SqlTekst(AfsSplit(1)) & "' and  '" & SqlTekst(AfsSplit(0)) & "' like '%' + InstCode + '%'"

            End If


        Next
        ' Ordering by tjnr fixes which row per Tjnr survives the duplicate check further down.
        Dim SQLText = "Select Id1, Processed, Outdate, Tjnr,  CPRBIN, CPRSTR, InstCode, AfdCode, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet, Header, DataBIN, Updated, CorrectedEndDate  from Bruger_Planer_Data_SD_Production where   " & AfsSQLSTR & " order by tjnr"


        Dim Ds As New DataSet
        Ds = SQL_con(SQLText, "Persons", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")

        DGVPersonUpdate.Columns.Clear()
        DGVPersonUpdate.Rows.Clear()
        DGVPersonUpdate.Columns.Add("Tjnr", "Tjnr")
        DGVPersonUpdate.Columns.Add("Navn", "Navn")
        DGVPersonUpdate.Columns.Add("Inst", "Inst")
        DGVPersonUpdate.Columns.Add("AfdCode", "AfdCode")
        DGVPersonUpdate.Columns.Add("StartDate", "StartDate")
        DGVPersonUpdate.Columns.Add("EndDate", "EndDate")
        DGVPersonUpdate.Columns.Add("Ansat_decimal", "Ansat_decimal")
        DGVPersonUpdate.Columns.Add("DataBIN", "DataBIN")
        DGVPersonUpdate.Columns.Add("CPRSTR", "CPRSTR")
        DGVPersonUpdate.Columns.Add("Beregningsregel", "Beregningsregel")
        DGVPersonUpdate.Columns("DataBIN").Visible = False
        DGVPersonUpdate.Columns("CPRSTR").Visible = False
        DGVPersonUpdate.Columns("Beregningsregel").Visible = False
        ' Users that already carry a Tjnummer and have aktive 1 or 3. They are used only to drop
        ' import rows that are already linked.
        Dim SQLText2 = "SELECT AfdKode, Tjnummer, CPRSTR, Bruger, Navn, UserId, FatherId, Id1,id,Plan_Ansat,AfspLocal,Kompetence_alle,Kompetence FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & SqlTekst(Lokalnogle) & "' and Tjnummer <> '' and aktive = 1 or Lnogle = '" & SqlTekst(Lokalnogle) & "' and Tjnummer <> '' and aktive = 3     order by id "

        Dim Ds_old As New DataSet
        Ds_old = SQL_con(SQLText2, "Persons", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
        ' Starts with a comma so each Tjnr can be searched as ",tjnr,", which only matches whole
        ' entries.
        Dim CheckString As String = ","
        For i = 0 To Ds.Tables("Persons").Rows.Count - 1
            Dim Individualpaaplan As Boolean = False
            For j = 0 To Ds_old.Tables("Persons").Rows.Count - 1
                ' An import row counts as linked only when Tjnr, the trimmed AfdKode and CPRSTR
                ' all match one existing user.
                If Ds_old.Tables("Persons").Rows(j).Item("Tjnummer").ToString = Ds.Tables("Persons").Rows(i).Item("Tjnr") AndAlso Ds_old.Tables("Persons").Rows(j).Item("AfdKode").ToString.Trim = Ds.Tables("Persons").Rows(i).Item("AfdCode").trim AndAlso Ds_old.Tables("Persons").Rows(j).Item("CPRSTR").ToString = Ds.Tables("Persons").Rows(i).Item("CPRSTR") Then
                    Individualpaaplan = True
                    Exit For
                End If
            Next
            ' Linked rows are always skipped. Rows whose EndDate lies before the datotodate value
            ' of one month ago are also hidden, unless CheckBox2 is ticked.
            If Individualpaaplan OrElse (Ds.Tables("Persons").Rows(i).Item("EndDate") < datotodate(Date.Now.AddMonths(-1)) AndAlso Not CheckBox2.Checked) Then
                Continue For
            End If
            Dim Navn As String = ""
            ' The name comes from the decrypted DataBIN record. If DataBIN is null, or decrypting
            ' or parsing throws, Tjnr stands in so the row is still shown.
            Try
                If Not IsDBNull(Ds.Tables("Persons").Rows(i).Item("DataBIN")) Then
                    Navn = UdfyldStructure(Decrypt(Ds.Tables("Persons").Rows(i).Item("DataBIN"))).Navn
                Else
                    Navn = Ds.Tables("Persons").Rows(i).Item("Tjnr")
                End If
            Catch ex As Exception
                Navn = Ds.Tables("Persons").Rows(i).Item("Tjnr")
            End Try
            ' Only the first row per Tjnr is added, so several import rows for one person appear
            ' once.
            If InStr(CheckString, "," + Ds.Tables("Persons").Rows(i).Item("Tjnr").ToString + ",") = 0 Then
                DGVPersonUpdate.Rows.Add(Ds.Tables("Persons").Rows(i).Item("Tjnr"), Navn, Ds.Tables("Persons").Rows(i).Item("InstCode"), Ds.Tables("Persons").Rows(i).Item("AfdCode"), Ds.Tables("Persons").Rows(i).Item("StartDate"), Ds.Tables("Persons").Rows(i).Item("EndDate"), Ds.Tables("Persons").Rows(i).Item("Ansat_decimal"), Ds.Tables("Persons").Rows(i).Item("DataBIN"), Ds.Tables("Persons").Rows(i).Item("CPRSTR"), Ds.Tables("Persons").Rows(i).Item("Beregningsregel"))
                CheckString += Ds.Tables("Persons").Rows(i).Item("Tjnr") & ","
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles both pairing buttons. The button's name decides whether the CPR from AD must match
    ''' (normal) or only Tjnr (admin).
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ParreUser.Click, ParreUserAdmin.Click

        ' A row must be selected in both grids before anything is read.
        If DGVNornetix.CurrentCell Is Nothing OrElse DGVNornetix.CurrentCell.RowIndex = -1 Then Exit Sub
        If DGVPersonUpdate.CurrentCell Is Nothing OrElse DGVPersonUpdate.CurrentCell.RowIndex = -1 Then Exit Sub
        Dim UserID As String = DGVNornetix.Rows(DGVNornetix.CurrentCell.RowIndex).Cells("UserID").Value.ToString
        Dim brugernavn As String = DGVNornetix.Rows(DGVNornetix.CurrentCell.RowIndex).Cells("Brugernavn").Value.ToString
        Dim Tjnr As String = DGVNornetix.Rows(DGVNornetix.CurrentCell.RowIndex).Cells("Tjnr").Value.ToString
        Dim CPR = ""
        ' For normal pairing, the CPR is the first field of FindDataFromLDAP's "cpr|user|mail"
        ' result with dashes removed. When the lookup fails it becomes "Fejl", which cannot match.
        If sender.name <> "ParreUserAdmin" Then
            CPR = FindDataFromLDAP("Username", brugernavn).ToString.Split("|")(0).Replace("-", "")
        End If

        ' CPR, Tjnummer and Afdelingkode are read from the decrypted DataBIN, not from the visible
        ' grid cells.
        Dim StructurX = UdfyldStructure(Decrypt(DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("DataBIN").Value))
        Dim User_CPR As String = StructurX.CPR_nummer
        Dim User_Tjnr As String = StructurX.Tjnummer
        Dim User_AfsdKode As String = StructurX.Afdelingkode
        Dim User_Inst As String = DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("Inst").Value
        Dim User_Tjnr_old As String = DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("Tjnr").Value.ToString

        ' Tjnr on the left comes from the Find_lonnummer value shown in DGVNornetix, so the plan's
        ' own record must already carry the same number.
        If (CPR = User_CPR AndAlso Tjnr = User_Tjnr) OrElse (Tjnr = User_Tjnr AndAlso sender.name = "ParreUserAdmin") Then
            'passer
            Dim Ds_byte As New DataSet '(0) = DS, Adapter er (1)
            Dim svc As SqlDataAdapter
            Dim DS_old As New DataSet
            Dim svc_old As SqlDataAdapter

            ' With the trailing True arguments SQL_con returns the dataset and its adapter as an
            ' array, so the row can be edited and saved back.
            Dim OBJ As Object() = SQL_con("Select * from Bruger_planer where UserID = " & UserID & " and Lnogle = '" & SqlTekst(Lokalnogle) & "' ", "UserID", "gemme cpr",, True, True)
            DS_old = OBJ(0)
            svc_old = OBJ(1)
            Try
                ' Pairing is refused when undeleted codes already exist for this Inst, AfdCode and
                ' Tjnr. A failing query is swallowed and pairing continues.
                Dim test As Double = SQL_command("Select Id1 from User_Codes  where  Inst  = '" & SqlTekst(User_Inst) & "' and AfdCode = '" & SqlTekst(User_AfsdKode) & "' and Tjnr = '" & SqlTekst(User_Tjnr) & "' and Del = '0'", , , , "")
                If test > 0 Then
                    MsgBox("Kan ikke parres, da der allerede ligger kodninger på dette tjenestenummer!")
                    Exit Sub
                End If

            Catch ex As Exception

            End Try
            Dim OBJ1 As Object() = SQL_con("Select * from Bruger_a where Id1 = " & UserID & "  ", "Bruger", "gemme cpr",, True, True)
            Ds_byte = OBJ1(0)
            svc = OBJ1(1)


            ' Exactly one row is required in both tables before anything is written.
            If Ds_byte.Tables("Bruger").Rows.Count <> 1 OrElse DS_old.Tables("UserID").Rows.Count <> 1 Then
                MsgBox("Fejl i opdatering - ikke unik UserID - Kontakt support")
                Exit Sub
            End If
            If Ds_byte.Tables("Bruger").Rows.Count = 1 Then

                ' CPRBI receives the encrypted bytes and CPRSTR their hex form. The same hex
                ' string is later passed to ConvertCodeInUserCode.
                Ds_byte.Tables("Bruger").Rows(0).Item("CPRBI") = Encrypt(User_CPR)
                Ds_byte.Tables("Bruger").Rows(0).Item("CPRSTR") = ByteArrayToString(Encrypt(User_CPR))

                SQL_SaveDataset(Ds_byte, svc, "Bruger", "Bruger_a gemme cpr", Nothing, True, "", "", "")
            Else
                MsgBox("Fejl i opdatering - ikke unik UserID - Kontakt support")
            End If
            If DS_old.Tables("UserID").Rows.Count = 1 Then
                DS_old.Tables("UserID").Rows(0).Item("Tjnummer") = User_Tjnr
                DS_old.Tables("UserID").Rows(0).Item("AfdKode") = User_AfsdKode.Trim
                DS_old.Tables("UserID").Rows(0).Item("Inst") = User_Inst
                SQL_SaveDataset(DS_old, svc_old, "UserID", "gemme data", Nothing, True, "", "", "")
                ' Rebuilt so the shared Alle_Users list reflects the new Tjnummer and AfdKode.
                Alle_Users = New All_Users(True)
                Try
                    ' Failures while moving codes are ignored; the pairing itself has already been
                    ' saved.
                    ConvertCodeInUserCode(User_Inst, User_AfsdKode, User_Tjnr, ByteArrayToString(Encrypt(User_CPR)), UserID, Lokalnogle, Plannr)
                Catch ex As Exception

                End Try

            Else
                MsgBox("Fejl i opdatering - ikke unik UserID - Kontakt support")
            End If
            ' After refilling, the paired import row now matches on Tjnr, AfdKode and CPRSTR, so
            ' it drops out of the grid.
            UdfyldDGVPersonOpdatering()

            MsgBox("OK")
        Else
            ' Both messages can appear when both values differ.
            If CPR <> User_CPR Then
                MsgBox("Kunne ikke parres, da CPR nr. ikke matcher!")
            End If
            If Tjnr <> User_Tjnr Then
                MsgBox("Kunne ikke parres, da Tj.nr. ikke matcher!")
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rewrites the identity fields of the user's codes on this Lnogle so they follow the new Tjnr,
    ''' AfdCode, Inst and CPRSTR. All errors are swallowed.
    ''' </summary>
    Public Sub ConvertCodeInUserCode(Inst As String, afdCode As String, Tjnr As String, CPRSTR As String, UserID As Integer, Lnogle As String, Plannr As Integer)
        Try
            ' Nothing happens unless every text argument is non-empty, CPRSTR differs from one
            ' fixed hex value and UserID is positive.
            If CPRSTR <> "" AndAlso CPRSTR <> "b3a924cdc16c6859" AndAlso Inst <> "" AndAlso afdCode <> "" AndAlso Tjnr <> "" AndAlso UserID > 0 AndAlso Lnogle <> "" Then
                ' The rule engine is notified for the plan only when at least one undeleted
                ' User_Codes row was changed.
                If SQL_command("Update User_Codes Set CPRSTR = '" & SqlTekst(CPRSTR) & "', Tjnr =  '" & SqlTekst(Tjnr) & "', AfdCode = '" & SqlTekst(afdCode) & "', Inst = '" & SqlTekst(Inst) & "' where UserID = " & UserID & " and Lnogle  = '" & SqlTekst(Lnogle) & "' and Del = '0'") > 0 Then
                    ConnectHelp.Send0ToRuleEngine(Plannr)
                End If
                Try
                    ' WeekNorm rows are updated for this plan only, whether or not codes changed;
                    ' errors here are ignored.
                    SQL_command("Update WeekNorm Set CPRSTR = '" & SqlTekst(CPRSTR) & "', Tjnr =  '" & SqlTekst(Tjnr) & "', AfdCode = '" & SqlTekst(afdCode) & "', Inst = '" & SqlTekst(Inst) & "' where UserID = " & UserID & " and Lnogle  = '" & SqlTekst(Lnogle) & "' and  Aplan = " & Plannr)
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles both creation buttons. CreateNewUser needs an AD match by CPR; CreateWithoutAD makes
    ''' a placeholder username.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles CreateNewUser.Click, CreateWithoutAD.Click
        If DGVPersonUpdate.CurrentCell Is Nothing Then
            MsgBox("Ingen person valgt")
            Exit Sub
        End If

        Dim New_Person As New PersonStructure.ai
        New_Person = UdfyldStructure(Decrypt(DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("DataBIN").Value))
        ' When the selected plan user has the same Tjnummer, the person must be paired rather than
        ' created.
        If DGVNornetix.CurrentCell IsNot Nothing AndAlso DGVNornetix.CurrentCell.RowIndex > -1 Then
            If DGVNornetix.Rows(DGVNornetix.CurrentCell.RowIndex).Cells("Tjnr").Value.ToString = New_Person.Tjnummer Then
                MsgBox("Kan ikke oprette ny medarbejde - skal parres med eksisterende på planen.")
                Exit Sub
            End If
        End If
        Dim User_Inst As String = DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("Inst").Value
        Dim RetVal As String()

        Dim Brugernavn As String = ""
        ' On success RetVal holds CPR, username and mail; on failure RetVal(0) is "Fejl" and
        ' creation stops.
        If sender.name = "CreateNewUser" Then
            RetVal = FindDataFromLDAP("CPR", New_Person.CPR_nummer).ToString.Split("|")
            If RetVal(0) <> "Fejl" Then
                Brugernavn = RetVal(1)
            End If
        Else
            ' Splitting "|Fejl|" gives {"", "Fejl", ""}, so RetVal(0) passes the "Fejl" check
            ' below and RetVal(2), the mail, is empty.
            RetVal = "|Fejl|".ToString.Split("|")
            Brugernavn = "Fejl"
        End If
        If RetVal(0) <> "Fejl" Then
            ' After a successful AD lookup the without-AD option is hidden when both buttons show.
            If CreateWithoutAD.Visible AndAlso CreateNewUser.Visible Then
                CreateWithoutAD.Visible = False
            End If
            ' On the without-AD path Brugernavn is always "Fejl", so this branch runs exactly when
            ' that button was pressed.
            If (sender.name = "CreateWithoutAD" AndAlso Brugernavn = "Fejl") OrElse (sender.name = "CreateWithoutAD" AndAlso Brugernavn <> "") Then
                Dim NewUserName As String = ""
                Dim DsWithoutAD As DataSet
                ' The placeholder is the upper-cased name parts joined without spaces, cut to 18
                ' characters whenever it passes 20. The datotodate value of today and the current
                ' second are then appended.
                Dim navnsplit = DGVPersonUpdate.Rows(DGVPersonUpdate.CurrentCell.RowIndex).Cells("Navn").Value.ToString.Trim(" "c).Split(" ")
                For i = 0 To navnsplit.Length - 1
                    If navnsplit(i).Trim <> "" Then
                        NewUserName += navnsplit(i).ToUpper
                        If NewUserName.Length > 20 Then
                            NewUserName = NewUserName.Substring(0, 18)
                        End If

                    End If
                Next
                NewUserName = NewUserName + (datotodate(Date.Now) & Date.Now.Second.ToString)
                DsWithoutAD = SQL_con("SELECT * FROM Bruger_a   where  Bruger = '" & SqlTekst(NewUserName) & "'", "Bruger", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
                ' When the name is taken, year, month, minute and millisecond are appended and
                ' checked once more. A second clash aborts.
                If DsWithoutAD.Tables("Bruger").Rows.Count > 0 Then
                    NewUserName += Date.Now.Year & +Date.Now.Month & Date.Now.Minute & Date.Now.Millisecond

                    DsWithoutAD = SQL_con("SELECT * FROM Bruger_a   where  Bruger = '" & SqlTekst(NewUserName) & "'", "Bruger", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
                    If DsWithoutAD.Tables("Bruger").Rows.Count > 0 Then
                        MsgBox("Der er sket en fejl - prøv igen (fejl 087)")
                        Exit Sub
                    End If
                End If
                Brugernavn = NewUserName
            End If

            If Brugernavn <> "Fejl" AndAlso Brugernavn <> "" Then
                ' A numeric CPR is encrypted and hex-encoded to match stored CPRSTR values; any
                ' other value is used as it stands.
                Dim CPRSTR = If(IsNumeric(New_Person.CPR_nummer), ByteArrayToString(Encrypt(New_Person.CPR_nummer)), New_Person.CPR_nummer)
                ' Looks for an existing non-child user with this CPRSTR or this username, the same
                ' precedence trick as the plan query.
                Dim DS_test As DataSet = SQL_con("SELECT * FROM Bruger_a   where CPRSTR='" & SqlTekst(CPRSTR) & "' and Bruger <> '#Child#' or Bruger = '" & SqlTekst(Brugernavn) & "' and Bruger <> '#Child#'  ", "Bruger", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
                If DS_test.Tables("Bruger").Rows.Count = 0 Then
                    If sender.name <> "CreateNewUser" Then
                        MsgBox("Brugeren bliver oprettet med fiktiv brugernavn: '" & Brugernavn & "' - skal rettes for at bruger kan logge ind")

                    End If

                    ' A brand new profile's id is passed both as the user id and as the father id
                    ' of the plan row.
                    Dim NewBackId As Integer = CreateNewProfil(New_Person, Brugernavn, RetVal(2), "")
                    CreateNewBrugerPlaner(Plannr, Lokalnogle, NewBackId, User_Inst, New_Person, Brugernavn, NewBackId, "", False)
                    ' Flashes the button green for one second; Sleep blocks the UI thread
                    ' meanwhile.
                    CreateNewUser.BackColor = Color.LightGreen
                    CreateNewUser.Refresh()
                    System.Threading.Thread.Sleep(1000)
                    CreateNewUser.BackColor = Color.LightGray
                Else
                    ' The first match becomes the father. Its CPRSTR is filled only if it was
                    ' empty.
                    Dim FatherId As Integer = DS_test.Tables("Bruger").Rows(0).Item("Id1")
                    If DS_test.Tables("Bruger").Rows(0).Item("CPRSTR").ToString = "" Then
                        SQL_command("Update Bruger_a Set CPRSTR = '" & SqlTekst(CPRSTR) & "' where Id1 = " & FatherId, , , True)
                    End If
                    Dim DS_bp As DataSet = SQL_con("SELECT Top 1 * FROM Bruger_planer where FatherID ='" & FatherId & "' and  Lnogle = '" & SqlTekst(Lokalnogle) & "'", "Bruger_planer", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
                    ' With no plan row for the father on this Lnogle, the plan row is attached
                    ' directly to the father.
                    If DS_bp.Tables("Bruger_planer").Rows.Count = 0 Then 'Mangler kodning på planen
                        CreateNewBrugerPlaner(Plannr, Lokalnogle, FatherId, User_Inst, New_Person, Brugernavn, FatherId, "", False)

                    Else
                        ' InStr is a substring test, so any Plan_Ansat text containing the
                        ' Tjnummer counts as a user still waiting to be paired.
                        If DS_bp.Tables("Bruger_planer").Rows(0).Item("Tjnummer").ToString = "" AndAlso InStr(DS_bp.Tables("Bruger_planer").Rows(0).Item("Plan_Ansat").ToString, New_Person.Tjnummer) > 0 Then
                            MsgBox("Der er en bruger,  der skal parres!")
                            Exit Sub
                        End If
                        ' The same Tjnummer and AfdKode on the found row means the person already
                        ' exists here.
                        If DS_bp.Tables("Bruger_planer").Rows(0).Item("Tjnummer").ToString = New_Person.Tjnummer AndAlso DS_bp.Tables("Bruger_planer").Rows(0).Item("AfdKode").ToString = New_Person.Afdelingkode Then
                            MsgBox("Der er en bruger oprette med dette tj.nummer og afsnit's kode!!")
                            Exit Sub
                        End If
                        'det er en ny fremtidig profil
                        Dim NewBackId As Integer = CreateChildProfil(New_Person, Brugernavn, RetVal(2), FatherId, "")

                        ' The plan row gets the child's id as user and the existing profile as
                        ' father.
                        CreateNewBrugerPlaner(Plannr, Lokalnogle, NewBackId, User_Inst, New_Person, Brugernavn, FatherId, "", False)
                    End If
                End If
            End If
            UdfyldDGVPersonOpdatering()
        End If
    End Sub

    ''' <summary>
    ''' Shows only the plan users whose Tjnr equals the entered import row's and selects that cell.
    ''' With no match every row is hidden until CheckBox1 restores them.
    ''' </summary>
    Private Sub DGVPersonUpdate_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGVPersonUpdate.RowEnter
        Dim Tjnr As String = DGVPersonUpdate.Rows(e.RowIndex).Cells("tjnr").Value
        For I = 0 To DGVNornetix.Rows.Count - 1
            If DGVNornetix.Rows(I).Cells("tjnr").Value = Tjnr Then
                DGVNornetix.Rows(I).Visible = True
                DGVNornetix.CurrentCell = DGVNornetix.Rows(I).Cells("Tjnr")
            Else
                DGVNornetix.Rows(I).Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns "cpr|username|mail" from the directory, or "Fejl" after showing a message. On "not
    ''' found" and connection errors it also reveals the without-AD button.
    ''' </summary>
    Private Function FindDataFromLDAP(FindUserWIthPara As String, Para As String) As Object
        Dim NumberfFound As Integer = 0
        Try
            ' Unless LDAP already names a particular directory, the path is rebuilt from RootDSE
            ' of the current domain. A failure there keeps the old value.
            If InStr(LDAP, "corp.example") = 0 Then
                Try
                    Using dse As New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                        Dim dnsHostName As String = dse.Properties("DNSHostName").Value
                        Dim defaultNamingContext As String = dse.Properties("defaultNamingContext").Value
                        LDAP = "LDAP://" & dnsHostName & "/" & defaultNamingContext
                    End Using
                Catch ex As Exception

                End Try
            End If
            Using entry As System.DirectoryServices.DirectoryEntry = New System.DirectoryServices.DirectoryEntry(LDAP)
            entry.AuthenticationType = AuthenticationTypes.Secure
            ' Explicit credentials are set for one TopInst only; otherwise the current login is
            ' used.
            If TopInst = "8S" Then
                entry.Username = "<AD_SERVICE_USER>"
                entry.Password = "<AD_SERVICE_PASSWORD>"
            End If
            Dim CPR_readFromAD As String = ""
            Dim User_name As String = ""
            Dim User_mail As String = ""
            ' For CPR the first pass searches "first six-dash-last four" and the second the plain
            ' value; a CPR shorter than ten characters throws into the outer catch. A username
            ' search repeats the same filter twice.
            For it = 0 To 1  'Søg med "-" og uden
                Using search As DirectorySearcher = New DirectorySearcher(entry)
                If FindUserWIthPara = "CPR" Then
                    If it = 0 Then search.Filter = "(RSD-CPRnr=" & LdapTekst(Para.Substring(0, 6)) & "-" & LdapTekst(Para.Substring(6, 4)) & ")"
                    If it = 1 Then search.Filter = "(RSD-CPRnr=" & LdapTekst(Para) & ")"
                Else
                    search.Filter = "(SAMAccountName=" & LdapTekst(Para) & ")"
                End If

                ' The result of FindOne is discarded; only FindAll below is used.
                search.FindOne()
                Dim props As New Hashtable
                ' Each hit overwrites the previous values, so with several matches the last one is
                ' returned. The count is reset on each pass.
                Using results As SearchResultCollection = search.FindAll()
                    NumberfFound = 0
                    For Each result As SearchResult In results
                        NumberfFound += 1
                        Using resultEntry As DirectoryEntry = result.GetDirectoryEntry()
                            ' A hit without RSD-CPRnr throws here and ends in the outer catch with
                            ' a contact-AD message.
                            CPR_readFromAD = resultEntry.Properties("RSD-CPRnr").Value.ToString
                            User_name = resultEntry.Properties("SAMAccountName").Value.ToString
                            Try
                                User_mail = resultEntry.Properties("mail").Value.ToString
                            Catch ex As Exception

                            End Try
                        End Using
                    Next
                End Using
                End Using
                If CPR_readFromAD <> "" Then Exit For
            Next
            If CPR_readFromAD <> "" Then
                ' Pipes are removed from each value so that callers can split on "|" into exactly
                ' three fields.
                Return (CPR_readFromAD.Replace("|", "").Replace("-", "") & "|" & User_name.Replace("|", "") & "|" & User_mail.Replace("|", ""))
            ElseIf NumberfFound > 0 Then
                MsgBox("Fandt " & NumberfFound & "  - Kontakt support")
                Return "Fejl"
            Else
                MsgBox("Ingen bruger med dette brugernavn i AD'et")
                CreateWithoutAD.Visible = True
                MsgBox("Du har mulighed for at oprette uden adgang til AD!")
                Return "Fejl"
            End If
            End Using

        Catch ex As Exception
            ' A message containing "Ukendt brugernavn" is shown as it is, without offering
            ' creation without AD.
            If InStr(ex.Message, "Ukendt brugernavn") > 0 Then
                MsgBox(ex.Message)
                Return "Fejl"
            Else
                MsgBox("Fejl ved kontakt til AD: " & ex.Message)
                CreateWithoutAD.Visible = True
                MsgBox("Du har mulighed for at oprette uden adgang til AD!")
            End If

        End Try
        Return "Fejl"

    End Function


    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Ticking re-enables the grid and unhides every row hidden by DGVPersonUpdate_RowEnter.
        ' Unticking disables it without filtering again.
        If CheckBox1.Checked Then
            DGVNornetix.Enabled = True
            For i = 0 To DGVNornetix.Rows.Count - 1
                DGVNornetix.Rows(i).Visible = True
            Next
        Else
            DGVNornetix.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Two lower-case hex digits per byte, e.g. {&amp;H0A, &amp;HFF} gives "0aff".
    ''' </summary>
    Public Function ByteArrayToString(ba As Byte()) As String
        Dim hex As New StringBuilder(ba.Length * 2)
        For Each b As Byte In ba
            hex.AppendFormat("{0:x2}", b)
        Next b
        Return hex.ToString()
    End Function
    ''' <summary>
    ''' Inverse of ByteArrayToString: "0aff" gives {10, 255}. An odd trailing character is dropped
    ''' because of the integer division.
    ''' </summary>
    Public Function StringToByteArray(Str As String) As Byte()
        Dim NumberChars As Integer = Str.Length \ 2
        Dim bytes As Byte() = New Byte(NumberChars - 1) {}
        For i As Integer = 0 To NumberChars - 1
            bytes(i) = Convert.ToByte(Str.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles ParreUserAdmin.Click

    End Sub

    ''' <summary>
    ''' Switches whether import rows that ended more than a month ago are shown, by refilling the
    ''' grid.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        UdfyldDGVPersonOpdatering()
    End Sub
End Class
