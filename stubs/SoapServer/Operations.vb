' The operations of the SOAP stand-in (Server.vb): "Service/Operation" or "Operation" to its handler. Each does
' the operation's work from its inputs and the tables of SoapData.txt. The licence services (DN2Lkey,
' Licensnogle_webservices, CountUsersWebServicesHTTPS) always refuse: no key and no connection data.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports UglyToad.PdfPig

Module Operations
    ReadOnly Licence As String() = {"DN2Lkey", "Licensnogle_webservices", "Ln", "CountUsersWebServicesHTTPS"}
    ReadOnly Years As IEnumerable(Of Integer) = Enumerable.Range(Date.Today.Year - 10, 21)

    ReadOnly Handlers As New Dictionary(Of String, Func(Of Req, Object)) From {
        {"Helligdage_MTT_Ver4", AddressOf CodesAndHolidays}, {"Helligdage_MTT_Ver3", AddressOf CodesAndHolidays},
        {"Helligdage_MTT_Ver2", AddressOf CodesAndHolidays},
        {"Titler/HelloWorld", Function(r) Encode(String.Concat(Rows("Titel").Select(Function(t) t("Titel") & "[" & t("Nr") & "|"))) & "SLUT"},
        {"Shifttype", Function(r) Rows("Shifttype").Select(Function(t) String.Join(Chr(255), t.ItemArray)).ToArray()},
        {"RulesV2", AddressOf Query}, {"Rules/Rules", AddressOf Query},
        {"NewHash", Function(r) NewHash(TripleDES.Decrypt(r.Bytes("Hashcode1")), Nothing)},
        {"VerifyHash", AddressOf VerifyHash},
        {"Fejl_log", Function(r) Record("Fejl_log", "Licens: " & r("Licens") & vbLf & "Tjek: " & r("Tjek") & vbLf & "Fejl: " & r("Fejltekst") & vbLf & vbLf & r("body"))},
        {"Send_sms_to_server", AddressOf Sms},
        {"Upload_grundata", Function(r) Record("Nyheder_webservices", r("Data"), r("Licens") & "_grundata.json")},
        {"Upload_nyhed", Function(r) Record("Nyheder_webservices", r("Overskrift") & vbLf & r("Dato") & vbLf & r("AfdBet") & vbLf & vbLf & r("Nyhed"), r("Licens") & "_nyhed_" & r("Id11") & ".txt")},
        {"SendNotificaton", Function(r) Record("NotificationService", "Til: " & r("UserId") & vbLf & "Afd: " & r("Dep") & vbLf & "Side: " & r("Page") & vbLf & "Dato: " & r("Dat") & vbLf & "Id: " & r("Id") & vbLf & r("Headtext") & vbLf & vbLf & r("Message"))},
        {"Gem_arbjdsplanerWithIdNew3", AddressOf Publish}, {"Gem_arbjdsplanerWithId", AddressOf Publish}, {"Gem_arbjdsplaner", AddressOf Publish},
        {"Calendar", Function(r) r("Id1") & "@" & Record("Calendar", r("Text"), r("Folder") & "_" & r("Brugernavn") & ".ics")},
        {"pdf_2_txt", AddressOf PdfText},
        {"GetManualNorneTix", Function(r) Manual("Manual.chm")}, {"GetManualNorneTixClosedUgeplan", Function(r) Manual("ManualClosedUgeplan.chm")},
        {"Overenskomster", Function(r) Copy("Overenskomster")},
        {"OverenskomsterArbejdsTidsRegler", Function(r) Copy("OverenskomstArbejdstidsRegler")},
        {"UserLogonA", Function(r) "Nej"},
        {"SallaryFromDate", AddressOf SallaryFromDate},
        {"SalaryCode", Function(r) If(Salary(r("TopInst"), r("Inst"), r("Afdcode")).FirstOrDefault()?.ItemArray.Aggregate(Function(x, y) x & "#" & y), "")},
        {"SalaryCodeBatch", Function(r) String.Join(",", r("AllInstAfdCode").Trim("#"c).Split("#"c).Where(Function(p) p.Contains("|") AndAlso Salary(r("TopInst"), p.Split("|"c)(0), p.Split("|"c)(1)).Any(Function(t) t("SendMonth") = "True")))},
        {"GetFPT", Function(r) TripleDES.Encrypt(If(Rows("FTP").FirstOrDefault(Function(t) t("Lnogle") = r("Lnogle"))?.ItemArray.Skip(1).Aggregate(Function(x, y) x & "|" & y), "|||"))},
        {"GetParaForUserCode", AddressOf ParaForUserCode},
        {"GetDataTableKMD", Function(r) Data.Tables("KMDStrukture")},
        {"GetPermissionForPlans", AddressOf PermissionForPlans},
        {"GetFunctionName", Function(r) String.Concat(SharedFunctions(r("Lnogle"), r("Aplan")).Where(Function(t) r("Nr") = "All" OrElse t("Nr").ToString = r("Nr")).Select(Function(t) t("Nr") & Chr(254) & t("Funktion") & Chr(255)))},
        {"IsThisFunctionSharedToOthers", Function(r) String.Join("¤", Rows("Deling").Where(Function(t) t("FraLn") = r("Ln") AndAlso t("Aplan").ToString = r("Plan")).Select(Function(t) t("TilNavn") & "#" & t("PlanNavn") & "#" & t("Nr")))},
        {"GetFunctionForAWeekV3", AddressOf FunctionsForAWeek},
        {"GetAllUpdates", AddressOf AllUpdates}
    }

    Function Run(r As Req) As Object
        If Licence.Contains(r.Service) Then Return Refuse(r)
        Dim h As Func(Of Req, Object) = Nothing
        If Handlers.TryGetValue(r.Service & "/" & r.Op, h) OrElse Handlers.TryGetValue(r.Op, h) Then Return h(r)
        Throw New SoapFault("Ukendt operation: " & r.Service & "/" & r.Op)
    End Function

    ''' <summary>
    ''' The licence server: FindLDAP lists the directory servers of the "ldap" setting and checks nothing,
    ''' User2Key gives no key (the empty text, as the callers decrypt it), everything else is refused.
    ''' </summary>
    Function Refuse(r As Req) As Object
        If r.Op = "FindLDAP" Then Return Setting("ldap")
        If r.Op = "User2Key" Then Return TripleDES.Encrypt("")
        Throw New SoapFault("Ingen licens")
    End Function

    Function Rows(name As String) As IEnumerable(Of DataRow)
        Return Data.Tables(name).Rows.Cast(Of DataRow)
    End Function

    Function Copy(name As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Data.Tables(name).Copy())
        Return ds
    End Function

    ''' <summary>The texts go as the program stores them: æ, ø, Ø, å, Å and § written a_e, o_e, O_E, a_a, A_A and __.</summary>
    Function Encode(s As String) As String
        Return s.Replace("å", "a_a").Replace("Å", "A_A").Replace("æ", "a_e").Replace("ø", "o_e").Replace("Ø", "O_E").Replace("§", "__")
    End Function

    ''' <summary>
    ''' Danish public holidays of a year, from the Easter date (Gauss' rule, Gregorian calendar); True for
    ''' the whole days. Store bededag is a holiday until 2023; Grundlovsdag, Christmas Eve and New Year's
    ''' Eve are half days.
    ''' </summary>
    Function Holidays(y As Integer) As List(Of Tuple(Of String, Date, Boolean))
        Dim a = y Mod 19, b = y \ 100, c = y Mod 100, f = (b + 8) \ 25, g = (b - f + 1) \ 3
        Dim h = (19 * a + b - b \ 4 - g + 15) Mod 30, l = (32 + 2 * (b Mod 4) + 2 * (c \ 4) - h - c Mod 4) Mod 7
        Dim m = (a + 11 * h + 22 * l) \ 451, n = h + l - 7 * m + 114
        Dim easter As New Date(y, n \ 31, n Mod 31 + 1)
        Dim list As New List(Of Tuple(Of String, Date, Boolean))
        Dim add = Sub(name As String, d As Date, whole As Boolean) list.Add(Tuple.Create(name, d, whole))
        add("Nytårsdag", New Date(y, 1, 1), True)
        add("Skærtorsdag", easter.AddDays(-3), True)
        add("Langfredag", easter.AddDays(-2), True)
        add("Påskedag", easter, True)
        add("2. påskedag", easter.AddDays(1), True)
        If y < 2024 Then add("Store bededag", easter.AddDays(26), True)
        add("Kristi himmelfartsdag", easter.AddDays(39), True)
        add("Pinsedag", easter.AddDays(49), True)
        add("2. pinsedag", easter.AddDays(50), True)
        add("Grundlovsdag", New Date(y, 6, 5), False)
        add("Juleaftensdag", New Date(y, 12, 24), False)
        add("Juledag", New Date(y, 12, 25), True)
        add("2. juledag", New Date(y, 12, 26), True)
        add("Nytårsaftensdag", New Date(y, 12, 31), False)
        Return list
    End Function

    ''' <summary>
    ''' The work-time codes of the table version asked for ("[" fields, "|" after each), "@", then one record
    ''' per holiday: name, its dates (yyyyMMdd, comma-separated) over the years around today, "Hel" for a
    ''' whole day, and 16 fields left empty.
    ''' </summary>
    Function CodesAndHolidays(r As Req) As Object
        Dim codes = If(r("Kodestring").Contains("MTT"), String.Concat(Rows("Kode").Where(Function(k) k("Version") = r("Koder_tabel")).Select(Function(k) k("Linje") & "|")), "")
        Dim days = Years.SelectMany(AddressOf Holidays).GroupBy(Function(d) d.Item1).Select(Function(g) g.Key & "[" & String.Join(",", g.Select(Function(d) d.Item2.ToString("yyyyMMdd"))) & "[" & If(g.First.Item3, "Hel", "") & New String("["c, 16) & "|")
        Return Encode(codes) & "@" & If(r("Kodestring").Contains("Helligdage"), Encode(String.Concat(days)), "")
    End Function

    ''' <summary>
    ''' The rules service: a "SELECT * FROM table [WHERE ...] [ORDER BY ...]" on the payroll tables (Holyday
    ''' computed, the others from the data file), answered as a JSON string holding the DataSet's XML.
    ''' </summary>
    Function Query(r As Req) As Object
        Dim m = Regex.Match(r("s"), "^\s*select\s+\*\s+from\s+(\w+)\s*(?:where\s+(.*?))?\s*(?:order\s+by\s+(.*?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Throw New SoapFault("Forespørgslen kan ikke udføres: " & r("s"))
        Dim t = Data.Tables(m.Groups(1).Value)
        If m.Groups(1).Value.ToLower = "holyday" Then
            t = New DataTable("Holyday")
            t.Columns.Add("YEAR", GetType(Integer)) : t.Columns.Add("Month", GetType(Integer)) : t.Columns.Add("Day", GetType(Integer)) : t.Columns.Add("Name")
            For Each d In Years.SelectMany(AddressOf Holidays).Where(Function(x) x.Item3)
                t.Rows.Add(d.Item2.Year, d.Item2.Month, d.Item2.Day, d.Item1)
            Next
        End If
        If t Is Nothing Then Throw New SoapFault("Ukendt tabel: " & m.Groups(1).Value)
        Dim ds As New DataSet
        ds.Tables.Add(t.Clone())
        For Each row In t.Select(m.Groups(2).Value, m.Groups(3).Value)
            ds.Tables(0).ImportRow(row)
        Next
        Dim sw As New StringWriter
        ds.WriteXml(sw, XmlWriteMode.WriteSchema)
        Return """" & sw.ToString.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t") & """"
    End Function

    ''' <summary>A password's hash: PBKDF2 (SHA-1, 10000 rounds) with a random salt, as "salt:hash" in base64.</summary>
    Function NewHash(password As String, salt As Byte()) As String
        If salt Is Nothing Then
            salt = New Byte(15) {}
            RandomNumberGenerator.Create().GetBytes(salt)
        End If
        Return Convert.ToBase64String(salt) & ":" & Convert.ToBase64String(New Rfc2898DeriveBytes(password, salt, 10000).GetBytes(32))
    End Function

    ''' <summary>"True" when the password (Hashcode1) gives the stored hash (Hashcode2), else "False".</summary>
    Function VerifyHash(r As Req) As Object
        Dim stored = TripleDES.Decrypt(r.Bytes("Hashcode2"))
        If Not stored.Contains(":") Then Return "False"
        Return (NewHash(TripleDES.Decrypt(r.Bytes("Hashcode1")), Convert.FromBase64String(stored.Split(":"c)(0))) = stored).ToString
    End Function

    ''' <summary>Takes an SMS for a phone number (8 digits, or more with a country code) and files it.</summary>
    Function Sms(r As Req) As Object
        Dim phone = r("Phone").Replace(" ", "").TrimStart("+"c)
        If phone.Length < 8 OrElse Not phone.All(AddressOf Char.IsDigit) Then Return "Fejl: ugyldigt telefonnummer " & r("Phone")
        Return Record("Send_sms", "Til: " & phone & vbLf & "Fra: " & r("Sent_by") & " (" & r("Ln_Lnogle") & ")" & vbLf & vbLf & TripleDES.Decrypt(r.Bytes("Message")))
    End Function

    ''' <summary>Stores a published week plan (the whole call), one file per licence, plan and week.</summary>
    Function Publish(r As Req) As Object
        Return Record("Gem_arbejdsplaner_HTML", r.Body.OuterXml, r("licens") & "_" & r("Plan") & "_" & r("Dato") & ".xml")
    End Function

    ''' <summary>The text of a PDF, one line per text line; cells far apart are separated by "|".</summary>
    Function PdfText(r As Req) As Object
        Dim lines As New List(Of String)
        Try
            Using doc = PdfDocument.Open(r.Bytes("pdf"))
                For Each page In doc.GetPages()
                    For Each line In page.GetWords().GroupBy(Function(w) Math.Round(w.BoundingBox.Bottom)).OrderByDescending(Function(g) g.Key)
                        Dim text = "", right = Double.MinValue
                        For Each w In line.OrderBy(Function(x) x.BoundingBox.Left)
                            If text <> "" Then text &= If(w.BoundingBox.Left - right > 2 * w.BoundingBox.Height, "|", " ")
                            text &= w.Text
                            right = w.BoundingBox.Right
                        Next
                        lines.Add(text)
                    Next
                Next
            End Using
        Catch ex As Exception
            Return "Fejl|Filen kan ikke læses som PDF: " & ex.Message
        End Try
        Return String.Join(vbLf, lines)
    End Function

    ''' <summary>The manual (a help file put in the data folder) in table Plan, column Manual; empty when none.</summary>
    Function Manual(file As String) As Object
        Dim ds As New DataSet
        ds.Tables.Add("Plan").Columns.Add("Manual", GetType(Byte()))
        Dim f = Path.Combine(Setting("data"), file)
        ds.Tables(0).Rows.Add(If(IO.File.Exists(f), IO.File.ReadAllBytes(f), CObj(DBNull.Value)))
        Return ds
    End Function

    ''' <summary>The program's updates up to the version asked for that are shown for VisesFor (one of the row's letters).</summary>
    Function AllUpdates(r As Req) As Object
        Dim ds As New DataSet
        ds.Tables.Add(Data.Tables("Updates").Clone())
        For Each t In Rows("Updates").Where(Function(x) x("VisesFor").ToString.Contains(r("VisesFor")) AndAlso New Version(x("Version")) <= New Version(r("Version")))
            ds.Tables(0).ImportRow(t)
        Next
        Return ds
    End Function

    ''' <summary>The salary rows of a top institution, its institutions and department codes (comma lists).</summary>
    Function Salary(top As String, inst As String, afd As String) As IEnumerable(Of DataRow)
        Return Rows("SendToSallaryFromDate").Where(Function(t) t("TopInst") = top AndAlso ("," & inst & ",").Contains("," & t("Inst") & ",") AndAlso ("," & afd & ",").Contains("," & t("AfdCode") & ","))
    End Function

    ''' <summary>The first date salary data are sent from, 99990101 when none is.</summary>
    Function SallaryFromDate(r As Req) As Object
        Return Salary(r("TopInst"), r("Inst"), r("AfdCode")).Where(Function(t) t("SendMonth") = "True").Select(Function(t) CInt(t("FromDate"))).DefaultIfEmpty(99990101).Min()
    End Function

    ''' <summary>Top institution, institution, database and server of a licence key's user-code database.</summary>
    Function ParaForUserCode(r As Req) As Object
        Dim ln = TripleDES.Decrypt(r.Bytes("Licens"))
        Dim t = Rows("UserCodeDB").FirstOrDefault(Function(x) x("Ln") = ln)
        Return If(t Is Nothing, "", String.Join("|", t.ItemArray.Skip(1)))
    End Function

    ''' <summary>The functions of a department's plan that it shares (table Deling).</summary>
    Function SharedFunctions(lnogle As String, aplan As String) As IEnumerable(Of DataRow)
        Return Rows("Deling").Where(Function(t) t("FraLnogle") = lnogle AndAlso t("Aplan").ToString = aplan)
    End Function

    ''' <summary>The plans other departments share with this one: "Aplan;name;their key;their function numbers#".</summary>
    Function PermissionForPlans(r As Req) As Object
        Return String.Concat(Rows("Deling").Where(Function(t) t("TilLnogle") = r("Lnogle")).GroupBy(Function(t) t("FraLnogle") & ";" & t("Aplan")).Select(Function(g) g.First()("Aplan") & ";" & g.First()("FraNavn") & " - " & g.First()("PlanNavn") & ";" & g.First()("FraLnogle") & ";" & String.Join(",", g.Select(Function(t) t("Nr"))) & "#"))
    End Function

    ''' <summary>
    ''' The week from Dat of each shared function asked for (Info: "their key;Aplan;Nr" entries, Chr(253)
    ''' between), read from the sharing department's Ugeplan rows on the SQL server of the "sql" setting:
    ''' "key;name;Dat" then per day the text shown, an empty field and the text stored.
    ''' </summary>
    Function FunctionsForAWeek(r As Req) As Object
        Dim found As New List(Of String)
        For Each info In r("Info").Split(Chr(253))
            Dim k = info.Split(";"c)
            If k.Length < 3 Then Continue For
            Dim nr = k(2).Split(Chr(254))(0)
            Dim grant = SharedFunctions(k(0), k(1)).FirstOrDefault(Function(t) t("TilLnogle") = r("FromLnogle") AndAlso t("Nr").ToString = nr)
            If grant Is Nothing OrElse Not IsNumeric(nr) Then Continue For
            Dim week As New List(Of String) From {k(0), grant("Funktion"), r("Dat")}
            Using con As New SqlConnection(Setting("sql")), cmd As New SqlCommand("SELECT TOP 7 r" & CInt(nr) & " FROM Ugeplan WHERE Lnogle = @l AND Aplan = @a AND Dato >= @d ORDER BY Dato", con)
                cmd.Parameters.AddWithValue("@l", k(0)) : cmd.Parameters.AddWithValue("@a", CInt(k(1))) : cmd.Parameters.AddWithValue("@d", CInt(r("Dat")))
                con.Open()
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        week.AddRange({rd(0).ToString, "", rd(0).ToString})
                    End While
                End Using
            End Using
            found.Add(String.Join(";", week))
        Next
        Return String.Join(Chr(253), found)
    End Function
End Module
