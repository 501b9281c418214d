' Parses a fixed-width record file into per-person text blocks and stores them in a database under
' each matching directory account. LoadDataTableKMD fetches a layout table from a web service, and
' FindKMD uses it to cut fields out of lines by record type and field name. The button handler
' loads that table first and checks the line count against the 990 trailer. It then groups records
' of types 210 to 299 by person number for one fixed code and hands each group to WriteToDB, which
' looks up accounts by employeeID and inserts one row per account.
Imports System.IO
Imports System.DirectoryServices
Module KMDString
    ''' <summary>
    ''' Finds the layout row whose trimmed record type and field name match case-insensitively. It
    ''' then returns the field from the first line of TextFil whose first three characters equal
    ''' Individ, compared case-sensitively. Position is 1-based, so Position 5 and Antalpos 10 give
    ''' Substring(4, 10), characters 5 to 14. The result is "NaN" when no layout row matches and
    ''' Nothing when a row matches but no line does. Beskrivelse receives the row's description.
    ''' </summary>
    Function FindKMD(ByVal Individ As String, ByVal Datanavn As String, ByVal TextFil As String, ByRef Beskrivelse As String)

        Dim Position As Integer = -1
        Dim Antalpos As Integer = -1
        ' Scans indices 0 to 1000, so the table must hold at least 1001 entries; the first match
        ' wins.
        For I As Integer = 0 To 1000
            If ReadFileKmd.DataTableKMD(I).Individ IsNot Nothing AndAlso ReadFileKmd.DataTableKMD(I).Individ.ToLower().Trim() = Individ.ToLower() AndAlso ReadFileKmd.DataTableKMD(I).Datanavn.ToLower().Trim() = Datanavn.ToLower() Then
                Position = ReadFileKmd.DataTableKMD(I).Position
                Antalpos = ReadFileKmd.DataTableKMD(I).Antalpos
                Beskrivelse = ReadFileKmd.DataTableKMD(I).Bestrivelse
                Exit For
            End If
        Next

        If Position > -1 Then
            Dim strtemp() As String = TextFil.Split(vbCrLf)

            For K As Integer = 0 To strtemp.Length - 1
                If Individ = strtemp(K).Substring(0, 3) Then
                    FindKMD = strtemp(K).Substring(Position - 1, Antalpos)
                    Exit For
                End If
            Next

        Else
            FindKMD = "NaN"
        End If

    End Function
    ''' <summary>
    ''' Replaces ReadFileKmd.DataTableKMD with the layout table from the SOAP service. It uses TLS
    ''' 1.2, an 18-second operation timeout and credentials from ParameterGrouddata.
    ''' </summary>
    Sub LoadDataTableKMD()

        ' Hent data fra Alvovia_webservicen

        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim client As New GetParameterFromWebservice.GetParameterSoapClient
        client.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 18)
        ' Tilfæj header
        Dim Header As New GetParameterFromWebservice.AuthenticationHeader
        Header.UserName = ParameterGrouddata.WsAuthUsername
        Header.Password = ParameterGrouddata.WsAuthPassword

        Try
            ReadFileKmd.DataTableKMD = client.GetDataTableKMD(Header)
            client.Close()
        Catch
            ' A faulted channel cannot be closed normally, so it is aborted and the original
            ' exception is rethrown to the caller.
            client.Abort()
            Throw
        End Try

    End Sub

End Module
Public Class ReadFileKmd

    ''' <summary>
    ''' One layout row holds a record type, a field name, a 1-based start position, a field length
    ''' and a description.
    ''' </summary>
    Public Structure KMDStrukture
        Public Individ As String
        Public Datanavn As String
        Public Position As Integer
        Public Antalpos As Integer
        Public Bestrivelse As String
    End Structure

    ' Vi har lige 1000 rækker.... Kan evt. laves om på
    Public DataTableKMD(1000) As GetParameterFromWebservice.KMDStrukture

    Private Sub ReadFileKmd_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim beskrivelse As String = ""

        Dim Filen As String = "C:\dokumenter1\KMD_Tidsadm.txt"
        If File.Exists(Filen) Then

            KMDString.LoadDataTableKMD()

            Dim objReader As New StreamReader(Filen)

            ' Only records carrying this code in characters 4 to 7 are processed.
            Dim Los As String = "0797"
            Dim DemoArr(1000000) As String
            Dim Linenr As String = 0
            Dim Rækker As Integer = 0

            ' Blank lines are skipped, so Linenr counts only non-empty lines, and that count must
            ' equal the RECANT value of the 990 trailer. A file without a 990 line leaves Rækker
            ' at 0 and fails the check.
            While objReader.Peek() <> -1
                Dim Linje As String = objReader.ReadLine()
                If Not Linje = "" Then
                    DemoArr(Linenr) = Linje
                    Linenr = Linenr + 1
                    If Linje.Length > 4 AndAlso Linje.Substring(0, 3) = "990" Then
                        ' Hvis der er 10200 records skal det være uden filhoved...
                        Rækker = FindKMD("990", "RECANT", Linje, beskrivelse)
                    End If
                End If

            End While

            If Not Linenr = Rækker Then
                MsgBox("Fejl i antallet af rækker (1201)")
                objReader.Close()
                Exit Sub
            End If

            objReader.Close()

            Dim Mønster As String = "-"

            For K As Integer = 0 To Rækker - 1
                If Not DemoArr(K).Trim() = "" AndAlso DemoArr(K).Substring(0, 3) = "010" Then
                    Dato.Text = FindKMD("010", "Udtræksdato", DemoArr(K), beskrivelse)
                End If
                Dim SetAlarm As String = ""
                Dim Alum_Dato As String = ""
                ' For a type 100 record, the extraction date is taken from it and K is advanced.
                ' The person number is then read from the following line, and the loop does not
                ' visit that line again.
                If DemoArr(K).Length > 8 AndAlso DemoArr(K).Substring(3, 4) = Los Then
                    If DemoArr(K).Substring(0, 3) = "100" Then
                        ' Udtræksdata
                        Alum_Dato = FindKMD(DemoArr(K).Substring(0, 3), "Udtræksdato", DemoArr(K), beskrivelse)
                        K = K + 1
                    End If
                    Dim Individ As String = FindKMD(DemoArr(K).Substring(0, 3), "Personnummer", DemoArr(K), beskrivelse)

                    ' Mønster holds handled person numbers between dashes. After 1234567890 it is
                    ' "-1234567890-", so a later InStr for "-1234567890-" is nonzero and the
                    ' person is not written twice. Only 10-character numbers are accepted.
                    If InStr(Mønster, "-" & Individ & "-") = 0 AndAlso Individ.Length = 10 Then

                        SetAlarm = SetAlarm & Alum_Dato & vbCrLf
                        ' Collects every record of type 210 to 299 in the whole file with the same
                        ' code and person number, placed after the date line, into one text block.
                        For K1 As Integer = 0 To Rækker - 1
                            If IsNumeric(DemoArr(K1).Substring(0, 3)) AndAlso CInt(DemoArr(K1).Substring(0, 3)) >= 210 AndAlso CInt(DemoArr(K1).Substring(0, 3)) <= 299 AndAlso DemoArr(K1).Length > 8 Then
                                If DemoArr(K1).Substring(3, 4) = Los AndAlso FindKMD(DemoArr(K1).Substring(0, 3), "Personnummer", DemoArr(K1), beskrivelse) = Individ Then
                                    SetAlarm = SetAlarm & DemoArr(K1) & vbCrLf
                                End If
                            End If

                        Next
                        WriteToDB(Individ, Los, SetAlarm)
                        Mønster = Mønster & Individ & "-"
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Resolves the person number to directory accounts and inserts one ValuesPersonaleSystem row
    ''' per account with the collected text. Any failure is shown in a message box and not rethrown.
    ''' </summary>
    Private Sub WriteToDB(ByVal CPR As String, ByVal LOS As String, ByVal Tekst As String)
        ' Skriv til ALVOVIA_Info.Values_personalesystem
        'Find navn + MedarbejderIdentifikon
        'Kopier fra NewPasn2

        Try

            Dim Org As String = Tekst

            ' When the configured path lacks the fixed domain name, the path is rebuilt from
            ' RootDSE's DNS host name and default naming context. If that lookup fails, the
            ' configured path is kept.
            If InStr(ParameterGrouddata.LDAP, "garrenor.dk") = 0 Then
                ' Læs DC=garrenor,DC=dk    
                Try
                    Dim Entry As New DirectoryEntry("LDAP://RootDSE")
                    Dim dnsHost = CType(Entry.Properties("DNSHostName").Value, String)
                    Dim ldapPath = CType(Entry.Properties("defaultNamingContext").Value, String)
                    ParameterGrouddata.LDAP = "LDAP://" & dnsHost & "/" & ldapPath
                Catch ex As Exception
                    ' Do not change the ParameterGrouddata.LDAP
                End Try
            End If


            Dim ldapConnection As DirectoryEntry = New DirectoryEntry(ParameterGrouddata.LDAP)
            ldapConnection.AuthenticationType = AuthenticationTypes.Secure
            ' The bind account name depends on whether the path names that domain. A password is
            ' set only when the login method is not Windows authentication.
            If InStr(ParameterGrouddata.LDAP, "garrenor.dk") > 0 Then
                ldapConnection.Username = "garrenor\" & ParameterGrouddata.LoginUsername
            Else
                ldapConnection.Username = "svc-directory-reader"
            End If

            If Not ParameterGrouddata.LoginMetodeAD.ToString() = "WindowsAuthentication" Then
                ldapConnection.Password = "PASSWORD_PLACEHOLDER"
            End If

            ' Create a Search Object......

            Using search As DirectorySearcher = New DirectorySearcher(ldapConnection)

            ' The person number is escaped by LdapTekst, so characters such as * or ( cannot
            ' change the filter.
            search.Filter = "(employeeID=" & LdapTekst(CPR) & ")"

            search.FindOne()

            ' Create a Hashtable....
            Dim retList As Hashtable

            retList = New Hashtable()

            ' Each matching account yields one insert, and zero matches insert nothing.
            ' displayName goes through Convert.ToString, so a missing display name becomes an
            ' empty string.
            Using SearchResultCollection As SearchResultCollection = search.FindAll()
            For Each result As SearchResult In SearchResultCollection
                ' UID or LogonName is not working
                Dim Brugernavn As String = ""
                Dim UserName As String = ""
                Using ResultEntry As DirectoryEntry = result.GetDirectoryEntry()
                    Brugernavn = ResultEntry.Properties("SAMAccountName").Value.ToString()
                    UserName = Convert.ToString(ResultEntry.Properties("displayName").Value)
                End Using

                ' Text values are quoted through SqlTekst, and the timestamp is the current local
                ' time converted to text by the current culture.
                connect_db.SQL_command("INSERT INTO ValuesPersonaleSystem (BrugernavnAD,Lnogle,DatoTid,Org,Parametre,NavnAD) " &
                                       "VALUES('" & SqlTekst(Brugernavn) & "','" &
                                 SqlTekst(ParameterGrouddata.Lokalnogle) & "','" & Date.Now() & "','" & SqlTekst(LOS) & "','" & SqlTekst(Tekst) & "','" & SqlTekst(UserName) & "')", "", Nothing, True, "")
            Next
            End Using
            End Using

        Catch ex As Exception
            ' Messages containing "Ukendt brugernavn" are shown as they are; other errors get a
            ' generic directory message.
            If InStr(ex.Message.ToString(), "Ukendt brugernavn") > 0 Then
                MsgBox(ex.Message.ToString())
            Else
                MsgBox("Fejl ved kontakt til AD")
            End If
        End Try

    End Sub

    Private Function SqlTekst(ByVal Værdi As String) As String
        ' Doubles single quotes for a SQL string literal, so O'Hara becomes O''Hara.
        Return Replace(Værdi, "'", "''")
    End Function

    Private Function LdapTekst(ByVal Værdi As String) As String
        If Værdi Is Nothing Then Return Nothing
        ' Backslash is replaced first so the escapes added afterwards are not escaped again;
        ' "12*(" becomes "12\2a\28". Nothing is passed through unchanged.
        Return Værdi.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function

End Class
