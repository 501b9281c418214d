' Loads labour agreements and their working-time rules from two database tables into shared module
' arrays, then answers questions against those arrays: a display label for one rule, the limits
' that apply to one employee from a given date, and how many days of history a rule check must
' fetch. LoadOverenskomster_and_Regler must run first, because PresentArbejdsTidsRegler,
' GetUserOverenskostRegler and CalculateRequiredLookbackDays all loop only up to
' OverenskomstReglerMax. The two Update methods pull both tables from a SOAP service and upsert
' them by Id into the local database. They do not touch the arrays, so a reload is needed
' afterwards. Dates are integers converted back and forth by DatoHelper, and rule limits are
' turned into minutes (times 60) when copied into the result structure, except ADIT values, which
' are copied as stored.
Imports System.Data.SqlClient


Module OverenskomstModule
    ''' <summary>
    ''' Agreements, one per table row: column 0 Id, 1 Name, 2 Beskrivelse, 3 Helligdage and 4
    ''' AfspParameterStandard, with nulls in the last two stored as empty strings; the remaining
    ''' columns stay Nothing. Rows 0 to 100 exist, so the source table must not exceed 101 rows.
    ''' </summary>
    Public ReadOnly Overenskomst(100, 11) As String
    ''' <summary>
    ''' Index of the last row the loader wrote, not a count: one loaded agreement gives 0, the same
    ''' value as no rows at all.
    ''' </summary>
    Public OverenskomstMax As Integer = 0
    ''' <summary>
    ''' Working-time rules, one per table row: 0 Id, 1 OverenskomstId, 2 Navn, 3 Beskrivelse, 4
    ''' AntalDageTimer, 5 HvorMangeGange, 6 OverTid, 7 DateFrom, 8 DateTo, 9 BF8Timer as "True" or
    ''' "False", 10 MindstAntalDognEfterHiandenNedTil8timer defaulting to 1, 11 the plan numbers for
    ''' this installation's local key as "-p1-p2-", 12 Overskrift. Rows 0 to 200 exist.
    ''' </summary>
    Public ReadOnly OverenskomstRegler(200, 12) As String
    ''' <summary>
    ''' Index of the last loaded rule; each reader in this module loops from 0 up to this value
    ''' inclusive.
    ''' </summary>
    Public OverenskomstReglerMax As Integer = 0


    ''' <summary>
    ''' Result of GetUserOverenskostRegler for one employee and start date. MIAT, MAAT, HVT,
    ''' NedsatHVTtimer, MAAT_Ekstra and MIAT_Ekstra hold the table value times 60, that is minutes,
    ''' while ADIT and ADIT_Ekstra keep the table value unchanged. Fields for which no rule matched
    ''' stay at zero, False or Nothing.
    ''' </summary>
    Public Structure OverenskomstReglerStrukture
        ''' <summary>
        ''' Date integer of the nearest rule end, rule start or employment boundary found while
        ''' building the result. It starts at a sentinel and is only ever lowered.
        ''' </summary>
        Dim AndreReglerDato As Integer
        Dim ADIT As Integer
        Dim MIAT As Integer
        Dim MAAT As Integer
        Dim HVT As Integer
        Dim NedsatHVTAktiv As Boolean
        Dim NedsatHVTtimer As Integer
        Dim NedsatHVTantalGange As Integer
        Dim NedsatHVToverTid As Integer
        Dim NedsatIndenBFdag As Boolean ' Hvis rammearbejdstid for BF er 8timer eller mindre da må man ikke over 8timer
        Dim MindstAntalDognEfterHiandenNedTil8timer As Integer
        Dim ADIT_Ekstra As Double
        Dim ADIT_Ekstra_Antal_Gange As Integer
        Dim ADIT_Ekstra_Antal_Gange_over_tid As Integer
        Dim MAAT_Ekstra As Double
        Dim MAAT_Ekstra_Antal_Gange As Integer
        Dim MAAT_Ekstra_Antal_Gange_over_tid As Integer
        Dim MIAT_Ekstra As Double
        Dim MIAT_Ekstra_Antal_Gange As Integer
        Dim MIAT_Ekstra_Antal_Gange_over_tid As Integer
        ''' <summary>
        ''' Minutes; set only by the "33223 hold" agreement override, otherwise zero.
        ''' </summary>
        Dim MinRestHourWeekly As Integer
        ''' <summary>
        ''' Taken from the agreement's Helligdage column; zero when that column is empty or the
        ''' agreement is not found.
        ''' </summary>
        Dim OverenskomstHellidage As Integer
        Dim AfspParameterStandard As String

    End Structure

    ''' <summary>
    ''' Builds a display label from a pipe-separated rule reference whose fields 0 to 4 must all be
    ''' present. A rule matches when its OverenskomstId equals field 2 and its Navn equals field 1,
    ''' or when it is stored under agreement 0, field 0 is 0 and the Navn matches. The result is the
    ''' rule's Beskrivelse followed by fields 3 and 4 in parentheses, as DatoHelper.datetodato
    ''' renders them. It is an empty string when nothing matches. Without an As clause the function
    ''' returns Object.
    ''' </summary>
    Public Function PresentArbejdsTidsRegler(Regler As String)
        Dim str As String = ""
        Dim RS() As String = Regler.Split("|")

        ' Only loaded rows are scanned, and the first match ends the search.
        For i = 0 To OverenskomstReglerMax
            If (OverenskomstRegler(i, 1) = RS(2) AndAlso OverenskomstRegler(i, 2) = RS(1)) OrElse (OverenskomstRegler(i, 1) = 0 AndAlso RS(0) = 0 AndAlso OverenskomstRegler(i, 2) = RS(1)) Then
                str = OverenskomstRegler(i, 3) & " (" & DatoHelper.datetodato(RS(3), "") & "-" & DatoHelper.datetodato(RS(4), "") & ")"
                Exit For
            End If
        Next
        Return str
    End Function

    ''' <summary>
    ''' Fills both module arrays from the database. Each rule row is normalised so later readers can
    ''' rely on three things: column 9 is "True" or "False", column 10 is never empty, and column 11
    ''' is a dash-delimited list that is at least "-". Neither array is cleared first, so after a
    ''' reload with fewer rows the entries past the new maximum keep their old values.
    ''' </summary>
    Public Sub LoadOverenskomster_and_Regler()
        Dim SQLstreng As String = "SELECT * FROM Overenskomster"
        Dim Data_Set As New DataSet
        Data_Set = connect_db.SQL_con(SQLstreng, "Overenskomster", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")


        Dim row As Integer = 0
        While row <= Data_Set.Tables("Overenskomster").Rows.Count - 1
            ' Id, Name and Beskrivelse are assigned as read; columns 3 and 4 go through ToString
            ' so a null becomes an empty string.
            Overenskomst(row, 0) = Data_Set.Tables("Overenskomster").Rows(row)("Id")
            Overenskomst(row, 1) = Data_Set.Tables("Overenskomster").Rows(row)("Name")
            Overenskomst(row, 2) = Data_Set.Tables("Overenskomster").Rows(row)("Beskrivelse")
            Overenskomst(row, 3) = Data_Set.Tables("Overenskomster").Rows(row)("Helligdage").ToString
            Overenskomst(row, 4) = Data_Set.Tables("Overenskomster").Rows(row)("AfspParameterStandard").ToString
            ' Updated on each pass so it ends at the last index written; an empty table leaves the
            ' previous value in place.
            OverenskomstMax = row
            row = row + 1
        End While

        SQLstreng = "SELECT * FROM OverenskomstArbejdstidsRegler"
        Data_Set.Clear()
        Data_Set = connect_db.SQL_con(SQLstreng, "OverenskomstArbejdstidsRegler", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        row = 0
        While row <= Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows.Count - 1
            ' Columns 0 to 8 are copied without null handling, unlike columns 9 to 12 below.
            OverenskomstRegler(row, 0) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Id")
            OverenskomstRegler(row, 1) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverenskomstId")
            OverenskomstRegler(row, 2) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Navn")
            OverenskomstRegler(row, 3) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Beskrivelse")
            OverenskomstRegler(row, 4) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("AntalDageTimer")
            OverenskomstRegler(row, 5) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("HvorMangeGange")
            OverenskomstRegler(row, 6) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverTid")
            OverenskomstRegler(row, 7) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateFrom")
            OverenskomstRegler(row, 8) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateTo")

            ' Any value other than "True", including DBNull, is rewritten in the in-memory row as
            ' "False", so column 9 always converts to Boolean when GetUserOverenskostRegler copies
            ' it.
            If Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("BF8Timer").ToString <> "True" Then
                Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("BF8Timer") = "False"
            End If
            OverenskomstRegler(row, 9) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("BF8Timer")
            ' A null column gives "" through ToString and falls back to 1.
            If Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("MindstAntalDognEfterHiandenNedTil8timer").ToString <> "" Then
                OverenskomstRegler(row, 10) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("MindstAntalDognEfterHiandenNedTil8timer")
            Else
                OverenskomstRegler(row, 10) = 1
            End If


            ' ******************************************************************
            Dim LnogleStr As String = "-"

            ' LnoglePlan holds "key|plan" entries separated by dashes. After splitting on dashes
            ' no entry contains a dash, so prefixing one makes the InStr test true only when an
            ' entry begins with this installation's Lokalnogle followed by a pipe. For example,
            ' "-A|5-B|7-A|9-" with key A yields "-5-9-". With no match the result stays "-".
            For Each Lnoglei As String In Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("LnoglePlan").ToString.Trim("-").Split("-")
                If InStr("-" & Lnoglei, "-" & ParameterGrouddata.Lokalnogle & "|") > 0 Then
                    Dim LnogleParts() As String = Lnoglei.Split("|")
                    LnogleStr &= LnogleParts(1) & "-"
                End If
            Next
            ' The surrounding dashes let the reduced-rule checks search for "-" & Plannr & "-"
            ' without matching a longer plan number that merely contains it.
            OverenskomstRegler(row, 11) = LnogleStr
            OverenskomstRegler(row, 12) = Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Overskrift").ToString

            ' Set on every pass so it ends at the last rule index written.
            OverenskomstReglerMax = row

            row = row + 1

        End While


    End Sub

    ''' <summary>
    ''' Works out the limits for one employee on agreement Overenskomst_ as of DatoFrom, in four
    ''' passes that may each overwrite fields set earlier: personal rule periods from SingleRegler
    ''' collected into HVTbrud, plan periods from PlanAnsat, table rules, and finally overrides
    ''' keyed on the employee's working-time agreement IDs. Alongside the limits it lowers
    ''' AndreReglerDato to the nearest date at which any of these inputs changes. It reads rule rows
    ''' up to the module's OverenskomstReglerMax even though the rule array arrives as a parameter,
    ''' and it returns the structure boxed as Object.
    ''' </summary>
    Public Function GetUserOverenskostRegler(DatoFrom As Integer, DatoTo As Integer, Overenskomst_ As String, SingleRegler As String, GroupRegler As String, PlanAnsat As String, Plannr As String, Overenskomster(,) As String, OverenskomstRegler(,) As String, SingleUserArray As SingleUser)
        Dim UserOverenskostRegler As New OverenskomstReglerStrukture
        UserOverenskostRegler.MinRestHourWeekly = 0
        UserOverenskostRegler.AndreReglerDato = 90000101

        ' Collects matching personal rule periods as ",agreementId|ruleName|from|to" entries, one
        ' per date pair. The reduced-rule blocks below search these entries with InStr and split
        ' them again.
        Dim HVTbrud As String = ""
        If SingleRegler = "" Then SingleRegler = ""
        ' Each SingleRegler entry is "agreementId|ruleName|field2|from|to|from|to...", and field 2
        ' is handed to Plan_funk.Ansat_I_En_Del_Af_Perioden. Date pairs start at field 3, so an
        ' entry needs an odd number of fields for every pair to have its end date.
        For Each rs As String In SingleRegler.Split(",")
            Dim RS1() As String = rs.Split("|")
            If RS1.Length >= 4 Then
                ' i steps over the start of each date pair; i + 1 is its end.
                For i = 3 To RS1.Length - 1 Step 2
                    'Find User perioden
                    If Plan_funk.Ansat_I_En_Del_Af_Perioden(RS1(2), PlanAnsat, DatoFrom, DatoTo, "") = "Ja" Then
                        ' A pair is kept when it overlaps DatoFrom to DatoTo and belongs either to
                        ' this agreement or to agreement 0, which the later blocks match through
                        ' the plan list in rule column 11.
                        If (RS1(0) = Overenskomst_ AndAlso RS1(i) <= DatoTo AndAlso RS1(i + 1) >= DatoFrom) OrElse (RS1(0) = 0 AndAlso RS1(i) <= DatoTo AndAlso RS1(i + 1) >= DatoFrom) Then
                            HVTbrud = HVTbrud & "," & RS1(0) & "|" & RS1(1) & "|" & RS1(i) & "|" & RS1(i + 1)
                        Else
                            rs = ""
                        End If
                        ' Any pair, for any agreement, that starts after DatoFrom and before the
                        ' current AndreReglerDato moves AndreReglerDato down to that start, since
                        ' the set of personal rules can change there. The value passes through
                        ' DatoHelper both ways before it is compared and stored.
                        If DatoFrom < RS1(i) AndAlso RS1(i) < UserOverenskostRegler.AndreReglerDato AndAlso DatoHelper.datotodate(DatoHelper.datetodato(RS1(i), "")) < UserOverenskostRegler.AndreReglerDato Then
                            UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(DatoHelper.datetodato(RS1(i), ""))
                        End If
                    End If
                Next
            End If

        Next
        ' Reset here; the reduced-HVT block below is the only place that sets it to True.
        UserOverenskostRegler.NedsatHVTAktiv = False


        'Gruppe regler
        If PlanAnsat Is Nothing Then PlanAnsat = ""
        ' PlanAnsat entries are "planNr|from|to|...", and only entries for this Plannr that
        ' overlap the window count. A segment ending inside the window moves AndreReglerDato to
        ' the day after its end. A segment starting after DatoFrom moves it to that start.
        For Each rs As String In PlanAnsat.Split(",")
            If rs <> "" Then
                Dim RS1() As String = rs.Split("|")
                'PlanNr
                If RS1(0) = Plannr AndAlso DatoFrom <= RS1(2) AndAlso DatoTo >= RS1(1) Then
                    If RS1(2) < UserOverenskostRegler.AndreReglerDato Then
                        Dim theDate = DatoHelper.datetodato(RS1(2), "")
                        UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                    End If
                    If RS1(1) < UserOverenskostRegler.AndreReglerDato AndAlso DatoFrom < RS1(1) Then
                        UserOverenskostRegler.AndreReglerDato = RS1(1)
                    End If
                End If
            End If
        Next

        Dim x As Integer = 0
        ' This scans all 101 rows, not just up to OverenskomstMax. Unloaded rows hold Nothing,
        ' which equals only an empty Overenskomst_. With no match, OverenskomstHellidage stays 0
        ' and AfspParameterStandard stays Nothing. The "" the loader stores for a null Helligdage
        ' also leaves OverenskomstHellidage at 0.
        Do While x <= 100
            If Overenskomster(x, 0) = Overenskomst_ Then
                ' Helligdage is held as a string in the array and converts implicitly to the
                ' Integer field.
                If Overenskomster(x, 3) <> "" Then UserOverenskostRegler.OverenskomstHellidage = Overenskomster(x, 3)
                UserOverenskostRegler.AfspParameterStandard = Overenskomster(x, 4)
                Exit Do
            End If
            x = x + 1
        Loop

        ' Plain rules need three things: an exact Navn match, the same agreement, and DatoFrom
        ' inside the rule's DateFrom to DateTo. When several rows match, the last one read wins.
        ' These blocks lower AndreReglerDato to the rule's end date itself, whereas the
        ' reduced-rule blocks below use the day after an end.
        For I As Integer = 0 To OverenskomstReglerMax
            'ADIT
            If OverenskomstRegler(I, 2) = "ADIT" AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8) Then
                ' ADIT is copied as stored, without the minute conversion the other three limits
                ' get.
                UserOverenskostRegler.ADIT = OverenskomstRegler(I, 4)
                If OverenskomstRegler(I, 8) < UserOverenskostRegler.AndreReglerDato Then UserOverenskostRegler.AndreReglerDato = OverenskomstRegler(I, 8)
            End If
            'MIAT
            If OverenskomstRegler(I, 2) = "MIAT" AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8) Then
                ' Hours to minutes: a table value of 11 becomes 660.
                UserOverenskostRegler.MIAT = OverenskomstRegler(I, 4) * 60
                If OverenskomstRegler(I, 8) < UserOverenskostRegler.AndreReglerDato Then UserOverenskostRegler.AndreReglerDato = OverenskomstRegler(I, 8)
            End If
            'MAAT
            If OverenskomstRegler(I, 2) = "MAAT" AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8) Then
                UserOverenskostRegler.MAAT = OverenskomstRegler(I, 4) * 60
                If OverenskomstRegler(I, 8) < UserOverenskostRegler.AndreReglerDato Then UserOverenskostRegler.AndreReglerDato = OverenskomstRegler(I, 8)
                ' When PlanAnsat contains a field "02" anywhere, the MAAT just read is replaced by
                ' 600 minutes. This test looks at the whole PlanAnsat string regardless of plan
                ' number or dates.
                If InStr(PlanAnsat, "|02|") > 0 Then UserOverenskostRegler.MAAT = 600
            End If
            'HVT
            If OverenskomstRegler(I, 2) = "HVT" AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8) Then
                UserOverenskostRegler.HVT = OverenskomstRegler(I, 4) * 60
                If OverenskomstRegler(I, 8) < UserOverenskostRegler.AndreReglerDato Then UserOverenskostRegler.AndreReglerDato = OverenskomstRegler(I, 8)
            End If

            'nedsatte HVT ADIT MAAT MIAT



            If (InStr(HVTbrud, "," & Overenskomst_ & "|+HVT") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+HVT") > 0 AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) OrElse (InStr(HVTbrud, "," & "0" & "|+HVT") > 0 AndAlso InStr(OverenskomstRegler(I, 11), "-" & Plannr & "-") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+HVT") > 0 AndAlso OverenskomstRegler(I, 1) = 0 AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) Then

                ' Reached in two cases. Either a personal +HVT period was collected for this
                ' agreement and a rule row of that agreement has "+HVT" in its Navn, or the period
                ' was collected under agreement 0 and a row stored under agreement 0 lists Plannr
                ' in column 11. Both cases also need DatoFrom inside the row's dates. The day
                ' after the row's end then caps AndreReglerDato.
                If OverenskomstRegler(I, 8) < UserOverenskostRegler.AndreReglerDato Then
                    Dim theDate = DatoHelper.datetodato(OverenskomstRegler(I, 8), "")
                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                End If

                ' Each HVTbrud entry has exactly four fields, so l2 only takes the value 2. The
                ' entry must name exactly this row's rule and cover DatoFrom. Only then are the
                ' reduced values copied: hours become minutes for NedsatHVTtimer, and column 9's
                ' "True" or "False" becomes the Boolean NedsatIndenBFdag.
                For Each rs2 As String In HVTbrud.Trim(",").Split(",")
                    Dim RS2x() As String = rs2.Split("|")
                    If RS2x.Length >= 4 Then
                        For l2 As Integer = 2 To RS2x.Length - 1 Step 2
                            If (RS2x(0) = 0 AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) OrElse (RS2x(0) = Overenskomst_ AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) Then
                                If RS2x(l2 + 1) < UserOverenskostRegler.AndreReglerDato Then
                                    Dim theDate = DatoHelper.datetodato(RS2x(l2 + 1), "")
                                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                                End If

                                UserOverenskostRegler.NedsatHVTAktiv = True
                                UserOverenskostRegler.NedsatHVTtimer = OverenskomstRegler(I, 4) * 60
                                UserOverenskostRegler.NedsatHVTantalGange = OverenskomstRegler(I, 5)
                                UserOverenskostRegler.NedsatHVToverTid = OverenskomstRegler(I, 6)
                                UserOverenskostRegler.NedsatIndenBFdag = OverenskomstRegler(I, 9)
                                UserOverenskostRegler.MindstAntalDognEfterHiandenNedTil8timer = OverenskomstRegler(I, 10)

                            End If
                        Next
                    End If
                Next

            End If

            ' Same selection as the reduced-HVT block, for names containing "+ADIT". The amount is
            ' copied without minute conversion. AndreReglerDato is capped at the day after the
            ' personal period's end, not the rule row's end.
            If (InStr(HVTbrud, "," & Overenskomst_ & "|+ADIT") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+ADIT") > 0 AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) OrElse (InStr(HVTbrud, "," & "0" & "|+ADIT") > 0 AndAlso InStr(OverenskomstRegler(I, 11), "-" & Plannr & "-") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+ADIT") > 0 AndAlso OverenskomstRegler(I, 1) = 0 AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) Then


                For Each rs2 As String In HVTbrud.Trim(",").Split(",")
                    Dim RS2x() As String = rs2.Split("|")
                    If RS2x.Length >= 4 Then
                        For l2 As Integer = 2 To RS2x.Length - 1 Step 2
                            If (RS2x(0) = Overenskomst_ AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) OrElse (RS2x(0) = 0 AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) Then
                                Dim User_ADIT_lockal_plandate_From As Integer = RS2x(2)
                                Dim User_ADIT_lockal_plandate_To As Integer = RS2x(3)
                                UserOverenskostRegler.ADIT_Ekstra = OverenskomstRegler(I, 4)
                                UserOverenskostRegler.ADIT_Ekstra_Antal_Gange = OverenskomstRegler(I, 5)
                                UserOverenskostRegler.ADIT_Ekstra_Antal_Gange_over_tid = OverenskomstRegler(I, 6)
                                If RS2x(l2 + 1) < UserOverenskostRegler.AndreReglerDato Then
                                    Dim theDate = DatoHelper.datetodato(RS2x(l2 + 1), "")
                                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            ' Same selection for names containing "+MAAT"; MAAT_Ekstra is stored in minutes, and
            ' the counts are copied as they are.
            If (InStr(HVTbrud, "," & Overenskomst_ & "|+MAAT") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MAAT") > 0 AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) OrElse (InStr(HVTbrud, "," & "0" & "|+MAAT") > 0 AndAlso InStr(OverenskomstRegler(I, 11), "-" & Plannr & "-") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MAAT") > 0 AndAlso OverenskomstRegler(I, 1) = 0 AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) Then

                For Each rs2 As String In HVTbrud.Trim(",").Split(",")
                    Dim RS2x() As String = rs2.Split("|")
                    If RS2x.Length >= 4 Then
                        For l2 As Integer = 2 To RS2x.Length - 1 Step 2
                            If (RS2x(0) = Overenskomst_ AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) OrElse (RS2x(0) = 0 AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) Then
                                Dim User_MAAT_lockal_plandate_From As Integer = RS2x(2)
                                Dim User_MAAT_lockal_plandate_To As Integer = RS2x(3)
                                UserOverenskostRegler.MAAT_Ekstra = OverenskomstRegler(I, 4) * 60
                                UserOverenskostRegler.MAAT_Ekstra_Antal_Gange = OverenskomstRegler(I, 5)
                                UserOverenskostRegler.MAAT_Ekstra_Antal_Gange_over_tid = OverenskomstRegler(I, 6)
                                If RS2x(l2 + 1) < UserOverenskostRegler.AndreReglerDato Then
                                    Dim theDate = DatoHelper.datetodato(RS2x(l2 + 1), "")
                                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                                End If
                            End If
                        Next
                    End If
                Next
            End If


            ' Same selection for names containing "+MIAT". The matched amount, in minutes,
            ' replaces MIAT itself instead of filling a separate field, so it overwrites whatever
            ' MIAT holds at this point.
            If (InStr(HVTbrud, "," & Overenskomst_ & "|+MIAT") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MIAT") > 0 AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) OrElse (InStr(HVTbrud, "," & "0" & "|+MIAT") > 0 AndAlso InStr(OverenskomstRegler(I, 11), "-" & Plannr & "-") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MIAT") > 0 AndAlso OverenskomstRegler(I, 1) = 0 AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) Then
                For Each rs2 As String In HVTbrud.Trim(",").Split(",")
                    Dim RS2x() As String = rs2.Split("|")
                    If RS2x.Length >= 4 Then
                        For l2 As Integer = 2 To RS2x.Length - 1 Step 2
                            If (RS2x(0) = Overenskomst_ AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) OrElse (RS2x(0) = 0 AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) Then
                                Dim User_MIAT_lockal_plandate_From As Integer = RS2x(2)
                                Dim User_MIAT_lockal_plandate_To As Integer = RS2x(3)
                                UserOverenskostRegler.MIAT = OverenskomstRegler(I, 4) * 60

                                If RS2x(l2 + 1) < UserOverenskostRegler.AndreReglerDato Then
                                    Dim theDate = DatoHelper.datetodato(RS2x(l2 + 1), "")
                                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                                End If
                            End If
                        Next
                    End If
                Next
            End If

            ' The inner test requires the collected period's rule name to equal Navn exactly. So
            ' only rows named exactly like that entry fill the MIAT_Ekstra fields, with the amount
            ' in minutes.
            If (InStr(HVTbrud, "," & Overenskomst_ & "|+MIAT Ekstra") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MIAT Ekstra") > 0 AndAlso OverenskomstRegler(I, 1) = Overenskomst_ AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) OrElse (InStr(HVTbrud, "," & "0" & "|+MIAT Ekstra") > 0 AndAlso InStr(OverenskomstRegler(I, 11), "-" & Plannr & "-") > 0 AndAlso InStr(OverenskomstRegler(I, 2), "+MIAT Ekstra") > 0 AndAlso OverenskomstRegler(I, 1) = 0 AndAlso DatoFrom >= OverenskomstRegler(I, 7) AndAlso DatoFrom <= OverenskomstRegler(I, 8)) Then

                For Each rs2 As String In HVTbrud.Trim(",").Split(",")
                    Dim RS2x() As String = rs2.Split("|")
                    If RS2x.Length >= 4 Then
                        For l2 As Integer = 2 To RS2x.Length - 1 Step 2
                            If (RS2x(0) = Overenskomst_ AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) OrElse (RS2x(0) = 0 AndAlso RS2x(1) = OverenskomstRegler(I, 2) AndAlso DatoFrom <= RS2x(l2 + 1) AndAlso DatoFrom >= RS2x(l2)) Then
                                Dim User_MIAT_lockal_plandate_From As Integer = RS2x(2)
                                Dim User_MIAT_lockal_plandate_To As Integer = RS2x(3)
                                UserOverenskostRegler.MIAT_Ekstra = OverenskomstRegler(I, 4) * 60
                                UserOverenskostRegler.MIAT_Ekstra_Antal_Gange = OverenskomstRegler(I, 5)
                                UserOverenskostRegler.MIAT_Ekstra_Antal_Gange_over_tid = OverenskomstRegler(I, 6)

                                If RS2x(l2 + 1) < UserOverenskostRegler.AndreReglerDato Then
                                    Dim theDate = DatoHelper.datetodato(RS2x(l2 + 1), "")
                                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                                End If
                            End If
                        Next
                    End If
                Next
            End If

        Next
        '********************************************
        '***  Arbejdstidsaftaler  ***
        Dim ArbejdstidsaftalerLabel As String = Plan_funk.GET_AnsatSD_Beregningsregel(SingleUserArray.PlanAnsatSD, DatoFrom)
        ' Passed as the second argument to GetAgreementsIDs and then read by the checks below as
        ' pipe-separated agreement IDs; while it is empty, none of the overrides applies.
        Dim HuskArbejdstidsaftaler As String = ""
        NormClassSD.GetAgreementsIDs(ArbejdstidsaftalerLabel, HuskArbejdstidsaftaler)

        If HuskArbejdstidsaftaler <> "" Then
            ' HasMatchingAftale compares whole IDs. For example, code 64.11 does not match
            ' an ID 64.115.
            If HasMatchingAftale("|64.11|79.01|79.03|79.04|", HuskArbejdstidsaftaler) Then
                ' Finds the first PlanAnsatSD segment "from|to|..." that covers DatoFrom, and
                ' AndreReglerDato then moves to the day after that segment's end. With no covering
                ' segment the sentinel is kept, and it cannot lower AndreReglerDato.
                Dim End_Date_Temp As Integer = 90000101

                For Each str2 As String In SingleUserArray.PlanAnsatSD.Split(",")
                    Dim s2() As String = str2.Split("|")
                    If s2(0) <= DatoFrom AndAlso s2(1) >= DatoFrom Then
                        End_Date_Temp = s2(1)
                        Exit For
                    End If
                Next
                If End_Date_Temp < UserOverenskostRegler.AndreReglerDato Then
                    Dim theDate = DatoHelper.datetodato(End_Date_Temp, "")
                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                End If
                ' This runs after every table rule, so 720 minutes replaces any MAAT set above,
                ' including the 600 from the "02" test.
                UserOverenskostRegler.MAAT = 720

            End If
            ' The code "33223 hold" includes a space. Wrapping the IDs in pipes only adds
            ' harmless empty fields.
            If HasMatchingAftale("|33223 hold|", "|" & HuskArbejdstidsaftaler & "|") Then
                ' Same boundary search over PlanAnsatSD as in the block above.
                Dim End_Date_Temp As Integer = 90000101

                For Each str2 As String In SingleUserArray.PlanAnsatSD.Split(",")
                    Dim s2() As String = str2.Split("|")
                    If s2(0) <= DatoFrom AndAlso s2(1) >= DatoFrom Then
                        End_Date_Temp = s2(1)
                        Exit For
                    End If
                Next
                If End_Date_Temp < UserOverenskostRegler.AndreReglerDato Then
                    Dim theDate = DatoHelper.datetodato(End_Date_Temp, "")
                    UserOverenskostRegler.AndreReglerDato = DatoHelper.datotodate(theDate.AddDays(1))
                End If

                ' 16 hours and 40 hours expressed in minutes; the HVT replaces any value taken
                ' from the table rules.
                UserOverenskostRegler.HVT = 16 * 60
                UserOverenskostRegler.MinRestHourWeekly = 40 * 60
            End If
        End If

        Return UserOverenskostRegler

    End Function

    ' ***************************************************
    ' * Udregning af hvor mange dags data der skal hentes
    ' * afhængig af regler for tjek
    ' ***************************************************
    Public Function CalculateRequiredLookbackDays(data As List(Of Get_Broken_Rules.Id1_PlanAnsat),
        OverenskomstRegler(,) As String, CountDatoFrom As Integer, CountDatoTo As Integer) As Integer


        ' Lookback standard
        Dim maxDays As Integer = 7 * 17
        ' Together with the loops below this gives the history a check over CountDatoFrom to
        ' CountDatoTo needs. The default is 119 days, raised to the largest OverTid of any rule
        ' row that matches an active personal +ADIT or +HVT rule, and the result adds a further 7.
        ' Keys in this set are "agreementId|ruleName"; duplicates collapse and case is ignored.
        Dim activeRules As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ' Først identificér aktive regler med +ADIT eller +HVT i LocalSingleRules i valgt periode

        If data IsNot Nothing Then
            ' Rows and rule lists that are Nothing or empty are skipped instead of raising.
            For Each dataRows As Get_Broken_Rules.Id1_PlanAnsat In data

                If dataRows IsNot Nothing AndAlso Not String.IsNullOrEmpty(dataRows.LocalSingleRules) Then
                    ' Split med komma som separator
                    Dim rulesArray As String() = dataRows.LocalSingleRules.Split(",".ToCharArray())

                    For Each ruleEntry As String In rulesArray
                        If Not String.IsNullOrEmpty(ruleEntry) Then
                            ' Split med pipe som separator
                            Dim parts As String() = ruleEntry.Split("|".ToCharArray())

                            ' Entries need at least four fields, and dates come in pairs starting
                            ' at field 3.
                            If parts.Length >= 4 Then
                                ' Matched with StartsWith, so a rule name counts only when "+ADIT"
                                ' or "+HVT" comes first.
                                Dim ruleName As String = parts(1)

                                ' Tjek for +ADIT eller +HVT i regelnavnet
                                If ruleName.StartsWith("+ADIT") OrElse ruleName.StartsWith("+HVT") Then

                                    ' Tjek datoer for at se om reglen er aktiv i vores periode
                                    For j As Integer = 3 To parts.Length - 1 Step 2
                                        ' An unpaired last date is skipped. A value that fails
                                        ' TryParse becomes 0, which always passes the from test
                                        ' and fails the to test whenever CountDatoFrom is
                                        ' positive.
                                        If j + 1 <= parts.Length - 1 Then
                                            Dim fromDateInt As Integer = 0
                                            Dim toDateInt As Integer = 0

                                            ' Konvertér til heltal for simpel sammenligning
                                            Integer.TryParse(parts(j), fromDateInt)
                                            Integer.TryParse(parts(j + 1), toDateInt)

                                            ' Tjek om datoperioden overlapper med vores valgte periode
                                            If fromDateInt <= CountDatoTo AndAlso toDateInt >= CountDatoFrom Then
                                                ' One overlapping pair is enough to mark the rule
                                                ' active.
                                                activeRules.Add(parts(0) & "|" & ruleName)
                                                Exit For ' Ingen grund til at tjekke flere datoer for denne regel
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' Hvis der er aktive regler, find deres lookbackdage
        If activeRules.Count > 0 Then

            ' For normale regler (ADIT/HVT), brug OverenskomstReglerMax
            For i As Integer = 0 To OverenskomstReglerMax
                ' Bestem om det er en normal regel baseret på at correspondende overenskomstRegler indeholder +ADIT eller +HVT
                Dim isNormalRule As Boolean = False

                ' Unloaded or null cells become empty strings before the InStr tests and
                ' comparisons below.
                Dim ovName As String = If(OverenskomstRegler(i, 2), "")
                Dim ovID As String = If(OverenskomstRegler(i, 1), "")

                If InStr(ovName, "+ADIT") > 0 OrElse InStr(ovName, "+HVT") > 0 Then
                    For Each ruleEntry As String In activeRules
                        Dim parts As String() = ruleEntry.Split("|".ToCharArray())
                        ' Agreement IDs must be equal, while the active rule name only has to
                        ' occur inside the row's Navn, so an active "+HVT" also matches a row
                        ' whose Navn merely contains "+HVT".
                        If parts.Length >= 2 AndAlso parts(0) = ovID AndAlso InStr(ovName, parts(1)) > 0 Then
                            isNormalRule = True
                            Exit For
                        End If

                    Next
                End If

                ' A matched row counts only if its own DateFrom to DateTo overlaps the count
                ' window; missing dates parse as 0.
                If isNormalRule Then

                    ' For normale regler tjekker vi datoer korrekt
                    Dim ruleFromDateInt As Integer = 0
                    Dim ruleToDateInt As Integer = 0
                    Integer.TryParse(If(OverenskomstRegler(i, 7), "0"), ruleFromDateInt)
                    Integer.TryParse(If(OverenskomstRegler(i, 8), "0"), ruleToDateInt)

                    If ruleFromDateInt <= CountDatoTo AndAlso ruleToDateInt >= CountDatoFrom Then
                        ' Hent lookback dage og tjek hvor langt tilbage vi skal gå
                        If IsNumeric(OverenskomstRegler(i, 6)) Then
                            ' OverTid is compared with maxDays as days, and a non-numeric value is
                            ' ignored. For example, OverTid 140 gives 140 + 7 = 147, while with no
                            ' larger value the result is 119 + 7 = 126.
                            Dim lookbackDays As Integer = CInt(OverenskomstRegler(i, 6))
                            If lookbackDays > maxDays Then
                                maxDays = lookbackDays
                            End If

                        End If
                    End If
                End If
            Next
        End If

        ' The extra week is added in every case, including when no rule is active.
        Return maxDays + 7
    End Function

    ''' <summary>
    ''' Fetches the agreement list from the Overenskomster SOAP service and upserts it by Id into
    ''' the local Overenskomster table, updating Name, Beskrivelse and Helligdage.
    ''' AfspParameterStandard is never written, so local values survive, and local rows missing from
    ''' the service stay. Any exception from the call, the merge or the save is caught here and not
    ''' passed on. The module arrays are not reloaded.
    ''' </summary>
    Public Sub UpdateOverenskosterNavne()
        Try
            ' Operation timeout in seconds: 18, or 2 when ParameterGrouddata.WebservicesConnection
            ' is False.
            Dim tide As Integer = 18
            If ParameterGrouddata.WebservicesConnection = False Then tide = 2
            ' Setting this through ServicePointManager applies TLS 1.2 to the whole process, not
            ' only to this client.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim client As New NORNETIX.Overenskomster.OverenskomsterSoapClient()
            client.InnerChannel.OperationTimeout = New TimeSpan(0, 0, tide)


            Dim Data_Set1 As DataSet = Nothing
            Try
                Data_Set1 = client.Overenskomster("YOUR_SERVICE_KEY", "brarelix")
            Finally
                ' Close on a faulted channel would throw, so a faulted client is aborted instead;
                ' this runs whether or not the call succeeded.
                If client.State = System.ServiceModel.CommunicationState.Faulted Then client.Abort() Else client.Close()
            End Try

            Dim SQLstreng As String = "SELECT * FROM Overenskomster"
            Dim Data_Set As New DataSet
            ' Here SQL_con's result is an array whose first item is the DataSet and second the
            ' SqlDataAdapter that the save at the end uses.
            Dim retValue As Object() = connect_db.SQL_con(SQLstreng, "Overenskomster", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            Data_Set = CType(retValue(0), DataSet)
            Dim Data_Adapter As SqlDataAdapter = CType(retValue(1), SqlDataAdapter)

            Dim row As Integer = 0
            While row <= Data_Set1.Tables("Overenskomster").Rows.Count() - 1

                Dim found As Boolean = False
                Dim row2 As Integer = 0
                ' Every local row is scanned for each service row. Ids are compared as objects
                ' with late binding, and every local row with a matching Id is updated.
                While row2 <= Data_Set.Tables("Overenskomster").Rows.Count() - 1

                    If Data_Set.Tables("Overenskomster").Rows(row2)("Id") = Data_Set1.Tables("Overenskomster").Rows(row)("Id") Then
                        Data_Set.Tables("Overenskomster").Rows(row2)("Name") = Data_Set1.Tables("Overenskomster").Rows(row)("Name")
                        Data_Set.Tables("Overenskomster").Rows(row2)("Beskrivelse") = Data_Set1.Tables("Overenskomster").Rows(row)("Beskrivelse")
                        Data_Set.Tables("Overenskomster").Rows(row2)("Helligdage") = Data_Set1.Tables("Overenskomster").Rows(row)("Helligdage")

                        found = True
                    End If
                    row2 = row2 + 1
                End While
                ' New rows get only the four service columns; other columns take the table's
                ' defaults.
                If found = False Then
                    Dim UpdateFile As DataRow = Data_Set.Tables("Overenskomster").NewRow()
                    UpdateFile("Id") = Data_Set1.Tables("Overenskomster").Rows(row)("Id")
                    UpdateFile("Name") = Data_Set1.Tables("Overenskomster").Rows(row)("Name")
                    UpdateFile("Beskrivelse") = Data_Set1.Tables("Overenskomster").Rows(row)("Beskrivelse")
                    UpdateFile("Helligdage") = Data_Set1.Tables("Overenskomster").Rows(row)("Helligdage")
                    Data_Set.Tables("Overenskomster").Rows.Add(UpdateFile)
                End If
                row = row + 1
            End While
            ' Inserts and updates are written in one call at the end, so an exception earlier in
            ' the method leaves the table as it was.
            connect_db.SQL_SaveDataset(Data_Set, Data_Adapter, "Overenskomster", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same fetch-and-upsert by Id as UpdateOverenskosterNavne, for the rule table. Only the nine
    ''' service columns are written, so BF8Timer, MindstAntalDognEfterHiandenNedTil8timer,
    ''' LnoglePlan and Overskrift keep their local values. If these are null on new rows,
    ''' LoadOverenskomster_and_Regler turns them into "False", 1, "-" and an empty string.
    ''' </summary>
    Public Sub UpdateOverenskomstArbejdstidsRegler()
        Try
            ' Same timeout rule as UpdateOverenskosterNavne: 18 seconds, or 2 without a
            ' web-services connection.
            Dim tide As Integer = 18
            If ParameterGrouddata.WebservicesConnection = False Then tide = 2
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim client As New NORNETIX.Overenskomster.OverenskomsterSoapClient()
            client.InnerChannel.OperationTimeout = New TimeSpan(0, 0, tide)
            Dim Data_Set1 As DataSet = Nothing
            Try
                Data_Set1 = client.OverenskomsterArbejdsTidsRegler("YOUR_SERVICE_KEY", "brarelix")
            Finally
                If client.State = System.ServiceModel.CommunicationState.Faulted Then client.Abort() Else client.Close()
            End Try

            Dim SQLstreng As String = "SELECT * FROM OverenskomstArbejdstidsRegler"
            Dim Data_Set As New DataSet
            Dim retValue As Object() = connect_db.SQL_con(SQLstreng, "OverenskomstArbejdstidsRegler", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
            Data_Set = CType(retValue(0), DataSet)
            Dim Data_Adapter As SqlDataAdapter = CType(retValue(1), SqlDataAdapter)


            Dim row As Integer = 0
            While row <= Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows.Count() - 1
                Dim found As Boolean = False
                Dim row2 As Integer = 0
                While row2 <= Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows.Count() - 1
                    If Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("Id") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Id") Then
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("OverenskomstId") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverenskomstId")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("Navn") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Navn")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("Beskrivelse") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Beskrivelse")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("AntalDageTimer") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("AntalDageTimer")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("HvorMangeGange") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("HvorMangeGange")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("OverTid") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverTid")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("DateFrom") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateFrom")
                        Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows(row2)("DateTo") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateTo")

                        found = True
                    End If
                    row2 = row2 + 1
                End While
                ' Rows missing locally are added; local rows that the service no longer returns
                ' are kept.
                If found = False Then
                    Dim UpdateFile As DataRow = Data_Set.Tables("OverenskomstArbejdstidsRegler").NewRow()
                    UpdateFile("Id") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Id")
                    UpdateFile("OverenskomstId") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverenskomstId")
                    UpdateFile("Navn") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Navn")
                    UpdateFile("Beskrivelse") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("Beskrivelse")
                    UpdateFile("AntalDageTimer") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("AntalDageTimer")
                    UpdateFile("HvorMangeGange") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("HvorMangeGange")
                    UpdateFile("OverTid") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("OverTid")
                    UpdateFile("DateFrom") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateFrom")
                    UpdateFile("DateTo") = Data_Set1.Tables("OverenskomstArbejdstidsRegler").Rows(row)("DateTo")

                    Data_Set.Tables("OverenskomstArbejdstidsRegler").Rows.Add(UpdateFile)
                End If
                row = row + 1
            End While
            ' Nothing reaches the module arrays until LoadOverenskomster_and_Regler runs again.
            connect_db.SQL_SaveDataset(Data_Set, Data_Adapter, "OverenskomstArbejdstidsRegler", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks if any of the pipe-separated agreement codes appears in the arbejdstidsaftaler string.
    ''' </summary>
    ''' <param name="agreementLabel">
    ''' A pipe-separated list of agreement codes (e.g. "|64.11|79.01|79.03|79.04|").
    ''' </param>
    ''' <param name="arbejdstidsaftaler">
    ''' Pipe-separated string of agreement IDs to search in.
    ''' </param>
    ''' <returns>
    ''' True if at least one agreement code from <paramref name="agreementLabel"/> appears in <paramref name="arbejdstidsaftaler"/>.
    ''' </returns>
    Public Function HasMatchingAftale(ByVal agreementLabel As String, ByVal arbejdstidsaftaler As String) As Boolean
        ' Split on pipe
        Dim codes = agreementLabel.Trim("|"c).Split("|"c)
        ' Prepare pipe-delimited lookup string
        Dim lookup = "|" & arbejdstidsaftaler & "|"
        ' Check each code for a match
        Return codes.Any(Function(c) c <> "" AndAlso lookup.Contains("|" & c & "|"))
    End Function

End Module
