''' <summary>
''' Helper functions for placing staff into plan functions over one week, where day rows 0–6 of the
''' Plan1 table hold each function's cell in an "r&lt;Nr&gt;" column. Cells list staff as bracketed
''' ids such as "[12]", so membership, head-counts and conflicts are all found by substring search
''' on that text. Several functions read shared state on Plan_new and Planfordel_new (the grid
''' structures, the Planadmin and group datasets, the Kontrol_New mode), so that state must be
''' loaded before they are called. CheckIfAllDayInARowAreAtWork combines the others: for each day it
''' takes opening times from avanceret_aaben and the head-count from AntalIrumDenneDag, applies the
''' same Kontrol rules as ErDerKonflikter, and checks competence through FindSpcKompForRoom. Answers
''' come back as "ja"/"nej" strings, Booleans, counts or comma-joined id lists.
''' </summary>
Module Planfordel_new_sub
    ''' <summary>
    ''' Looks up, by index, the entry whose Nr equals the given number and returns its
    ''' KompetenceForThisFunctionWeek. The Nr test reads the shared Plan_new.DGV1ST, but the value
    ''' is taken from the passed array, so the two must line up by index. Entries with a non-numeric
    ''' Nr are skipped, and "" is returned when nothing matches.
    ''' </summary>
    Function FindSpcKompForRoom(ByVal Nr As Integer, ByVal DGV1ST() As Plan_new.Datagridview1Structure)
        For i As Integer = 0 To DGV1ST.Length - 1
            If IsNumeric(Plan_new.DGV1ST(i).Nr) = True AndAlso Plan_new.DGV1ST(i).Nr = Nr Then
                Return DGV1ST(i).KompetenceForThisFunctionWeek
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Decides from the day of the month whether an Even/Uneven rule allows the date. For example,
    ''' the 15th gives 15 Mod 2 = 1, so "Even" returns False and "Uneven" returns True. Any other
    ''' parameter value leaves the result True.
    ''' </summary>
    Function OpenClosed(ByVal parameter As String, ByVal Dat As String)
        Dim ret As Boolean = True
        Dim VDate As DateTime = DatoHelper.datetodato(Dat, "")
        Dim dag As Integer = VDate.Day
        If parameter = "Even" Then
            If dag Mod 2 <> 0 Then
                ret = False
            End If
        End If
        If parameter = "Uneven" Then
            If dag Mod 2 = 0 Then
                ret = False
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Counts the bracketed ids in Cell that belong to staff working this day. Matching "[id]"
    ''' tokens are collected into ret, and the "]" characters in it are counted.
    ''' </summary>
    Function AntalIrumDenneDag(ByVal Cell As String, ByVal AnsatDenneDag As String, ByVal Plannr As Integer, ByVal Dat As Integer)
        Dim ret As String = ""

        ' With no day list given, each numeric id in the cell is looked up and kept only if
        ' Ansat_denne_dag answers "Ja" for this plan and date. The InStr test keeps the same id
        ' from being counted twice.
        If AnsatDenneDag = "" Then
            Dim id1arrayCel() As String = All_Users.GetAllId1_fromCell(Cell)
            For c As Integer = 0 To id1arrayCel.Count - 1
                If IsNumeric(id1arrayCel(c)) Then
                    Dim SinBr = New SingleUser
                    All_Users.GetSingelUserFromId1(SinBr, id1arrayCel(c))

                    If Plan_funk.Ansat_denne_dag(Plannr, SinBr.PlanAnsat, Dat, "") = "Ja" Then
                        If InStr(ret, "[" & id1arrayCel(c) & "]") = 0 Then
                            ret = ret & "[" & id1arrayCel(c) & "]"
                        End If
                    End If
                End If
            Next
        End If

        ' Turns the day list into one token per id. "[12],[34]" loses its commas, becomes
        ' "|[12]|[34]|" after the bracket replacements and the "||" collapse, and splits into "",
        ' "[12]", "[34]", "". An empty list yields only an empty token, so the loop below then
        ' adds nothing.
        Dim myArray() As String = AnsatDenneDag.Replace("|", "").Replace(",", "").Replace("]", "]|").Replace("[", "|[").Replace("||", "|").Split("|")

        For i As Integer = 0 To myArray.Length - 1
            ' A token counts only if it has both brackets, holds a number inside, and occurs in
            ' the cell. This path does not deduplicate, so an id listed twice in the day list is
            ' counted twice.
            If InStr(myArray(i), "[") > 0 AndAlso InStr(myArray(i), "]") > 0 AndAlso IsNumeric(myArray(i).Replace("[", "").Replace("]", "")) Then
                If InStr(Cell, myArray(i)) > 0 Then
                    ret = ret & myArray(i)
                End If
            End If
        Next
        ' Every collected id ends in exactly one "]", so the length difference is the head-count.
        ' For example, "[12][34]" gives 8 - 6 = 2.
        Return (ret.Length - ret.Replace("]", "").Length)

    End Function

    ''' <summary>
    ''' Finds the first DGV1ST entry with this Nr and reports whether the DataGridView row at the
    ''' same index is visible, so DGV1ST must follow the grid's row order. If no entry matches, the
    ''' function counts as visible.
    ''' </summary>
    Function FunktionVisible(ByVal Nr As String) As Boolean
        Dim ret As Boolean = True
        For IntLoop = 0 To Plan_new.DataGridView1.Rows.Count - 1
            If Plan_new.DGV1ST(IntLoop).Nr = Nr Then
                If Plan_new.DataGridView1.Rows(IntLoop).Visible = False Then
                    ret = False
                    Exit For
                Else
                    ret = True
                    Exit For
                End If
            End If
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Returns one weekday's opening and closing time as start &amp; Chr(255) &amp; slut. An
    ''' advanced string longer than 70 characters holds two week layouts, each split by Chr(255)
    ''' into days and by Chr(254) into start and end. Shorter strings leave the plain start and slut
    ''' unchanged.
    ''' </summary>
    Function avanceret_aaben(ByVal dat As Date, ByVal start As String, ByVal slut As String, ByVal av_aaben As String, ByVal ugedag As String)
        Dim l_start As String = start
        Dim l_slut As String = slut
        Dim uge_dato As Double
        uge_dato = Int(DatoHelper.Date2Weeknumber(dat))
        ' Even week numbers use characters 0–68. Week 14 gives 7 = Int(7) and takes the first
        ' layout, while week 15 gives 7.5 against 7 and takes the second. ugedag is converted to
        ' an index into the day list.
        If uge_dato / 2 = Int(DatoHelper.Date2Weeknumber(dat) / 2) Then
            If av_aaben.Length > 70 Then
                Dim arr = av_aaben.Substring(0, 69).Split(Chr(255))(ugedag).Split(Chr(254))
                l_start = arr(0)
                l_slut = arr(1)
            End If
        Else
            If av_aaben.Length > 70 Then
                ' The odd-week layout sits at characters 70–138, so this branch needs at least 139
                ' characters.
                Dim arr = av_aaben.Substring(70, 69).Split(Chr(255))(ugedag).Split(Chr(254))
                l_start = arr(0)
                l_slut = arr(1)
            End If
        End If
        Return l_start & Chr(255) & l_slut
    End Function
    ''' <summary>
    ''' Answers "ja" when putting Id1 on day dag keeps them within the group's limits, else "nej".
    ''' RoomArray marks each weekday on which the user already sits in a still active function whose
    ''' Funktions_regel equals Gruppe, and dag itself is marked as the proposed placement. Three
    ''' checks follow in order: days per week, the longest consecutive run, and free days around
    ''' runs.
    ''' </summary>
    Function max_antal_dage_i_samme_rum(ByVal Id1 As String, ByVal rum As Integer, ByVal dag As Integer, ByVal Gruppe As String, ByVal maks_antal_uge As String, ByVal traek As Integer, ByVal fri As Integer)
        Dim ret As String = "ja"
        Dim roomtaek As Integer = 0
        Dim roomtheweek As Integer = 0
        Dim RoomArray(6) As Boolean
        For d = 0 To 6
            If d = dag Then
                RoomArray(d) = True
            Else
                For j As Integer = 0 To Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows.Count - 1
                    ' Empty end dates are written back as "30000101" so the comparison below
                    ' treats them as open-ended. This changes the shared
                    ' Planfordel_new.dsplanadminmax for later callers as well.
                    If Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Funktions_Slut").ToString = "" Then
                        Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Funktions_Slut") = "30000101"
                    End If
                    If DatoHelper.datotodate(Date.Now.ToShortDateString) <= Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Funktions_Slut").ToString AndAlso Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Funktions_regel").ToString = Gruppe.ToString Then
                        Dim funk As String = Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Navn").ToString
                        ' Day row d's cell for this function; finding "[Id1]" in any function of
                        ' the group is enough to mark the day.
                        Dim row As String = Planfordel_new.dsplan1.Tables("Plan1").Rows(d).Item("r" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(j).Item("Nr").ToString).ToString

                        If InStr(row, "[" & Id1 & "]") > 0 Then
                            RoomArray(d) = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        For d = 0 To 6
            If RoomArray(d) = True Then
                roomtheweek += 1
            End If
        Next
        ' maks_antal_uge arrives as a string and is converted for the comparison. For example,
        ' existing days 0–2 plus dag 3 give 4 marked days, which exceeds a limit of 3.
        If roomtheweek > maks_antal_uge Then
            ret = "nej"
        End If

        'find ud af om bruger maks antal dage i træk i antal per uge ,  maks antal i træk
        If ret = "ja" Then
            ' roomtaek counts up on marked days and resets on free ones, so days 0–2 plus dag 3
            ' form a run of 4, which is rejected when traek is 3.
            For d = 0 To 6
                If RoomArray(d) = True Then
                    roomtaek = roomtaek + 1
                End If
                If RoomArray(d) = False Then
                    roomtaek = 0
                End If
                If roomtaek > traek Then
                    ret = "nej"
                    Exit For
                End If
            Next

        End If

        If ret = "ja" Then
            ' Free days to look for before dag, capped at dag because only days 0 to dag-1 exist
            ' on that side. FriperiodenB is capped the same way at 6 - dag for the days after.
            Dim Friperioden As Integer = fri
            If Friperioden >= dag Then
                Friperioden = Friperioden - (Friperioden - dag)
            End If
            Dim FriperiodenB As Integer = fri
            If dag + fri >= 6 Then
                FriperiodenB = FriperiodenB - ((dag + FriperiodenB) - 6)
            End If
            Dim mintal As Integer = dag - fri - traek
            Dim maxtal As Integer = dag + fri + traek
            Dim rStegA As Integer = traek
            Dim rStegB As Integer = traek
            ' Scans backwards, and the If keeps only days before dag. rStegA counts down on worked
            ' days and resets to traek on a free day. Friperioden counts down on free days and is
            ' refilled at a free day that sits next to a worked one. The scan stops when either
            ' counter reaches zero.
            For d = maxtal To mintal Step -1
                If d >= 0 AndAlso d < dag Then
                    If RoomArray(d + 1) = True AndAlso RoomArray(d) = False Then
                        Friperioden = fri
                        If Friperioden >= dag Then
                            Friperioden = Friperioden - (Friperioden - dag)
                        End If
                    End If
                    If RoomArray(d) = False Then
                        Friperioden = Friperioden - 1
                    End If
                    If Friperioden = 0 Then
                        Exit For
                    End If

                    If RoomArray(d) = True Then
                        rStegA = rStegA - 1
                    End If
                    If rStegA = 0 Then
                        Exit For
                    End If
                    If RoomArray(d) = False Then
                        rStegA = traek
                    End If
                End If
            Next
            ' The same scan runs forwards over days dag+1 to 6, using rStegB and FriperiodenB.
            For d = mintal To maxtal
                If d <= 6 AndAlso d > dag Then

                    If RoomArray(d - 1) = True AndAlso RoomArray(d) = False Then
                        FriperiodenB = fri
                        If dag + fri >= 6 Then
                            FriperiodenB = FriperiodenB - ((dag + FriperiodenB) - 6)
                        End If
                    End If

                    If RoomArray(d) = False Then
                        FriperiodenB = FriperiodenB - 1
                    End If
                    If FriperiodenB = 0 Then
                        Exit For
                    End If

                    If RoomArray(d) = True Then
                        rStegB = rStegB - 1
                    End If
                    If rStegB = 0 Then
                        Exit For
                    End If
                    If RoomArray(d) = False Then
                        rStegB = traek
                    End If
                End If
            Next
            ' The expression rejects only when rStegA is at or below 0 while Friperioden is still
            ' above 0, meaning traek worked days were found before fri free days. Example: traek
            ' 2, fri 2, dag 3, days 0–1 worked and day 2 free. At d = 2 Friperioden refills to 2
            ' and drops to 1, then d = 1 and d = 0 bring rStegA to 0, so the answer is "nej".
            If (rStegA <= 0 AndAlso Friperioden <= 0) OrElse (rStegA > 0 OrElse Friperioden = 0) Then
                ret = "ja"
            Else
                ret = "nej"
            End If
            If ret = "ja" Then
                ' The forward counters are judged by the same rule.
                If (rStegB <= 0 AndAlso FriperiodenB <= 0) OrElse (rStegB > 0 OrElse FriperiodenB = 0) Then
                    ret = "ja"
                Else
                    ret = "nej"
                End If
            End If
        End If
        Return ret

    End Function
    ''' <summary>
    ''' Returns "nej" when giving the user the current function on weekday Ugedag clashes with a
    ''' function they already hold that day, else "ja". Other functions with Fremmode_kategori 2, 3
    ''' or -1 are skipped. In the old mode, functions whose Kontrol is shorter than two characters
    ''' are skipped as well.
    ''' </summary>
    Function ErDerKonflikter(ByVal Ugedag As Integer, ByVal Id1Navn As String, ByVal dsplan As DataSet _
                             , ByVal dsplan1 As DataSet, ByVal Aktuellefelt As String, ByVal AktuellefeltNR As String, ByVal AktuellefeltKontrol As String, ByVal AktuellefeltKontrol_New_OK_TOBE As String)
        Dim ret As String = "ja"
        For i As Integer = 0 To Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows.Count - 1
            If Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString <> AktuellefeltNR AndAlso Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Fremmode_kategori").ToString <> "2" AndAlso Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Fremmode_kategori").ToString <> "3" AndAlso Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Fremmode_kategori").ToString <> "-1" AndAlso ((Plan_new.Kontrol_New = False AndAlso Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Kontrol").ToString.Length > 1) OrElse Plan_new.Kontrol_New = True) Then
                ' Old mode treats Kontrol as a list of forbidden partners written "-Nr-" and flags
                ' a clash if either function lists the other. New mode treats Kontrol_New_OK_TOBE
                ' as a list of allowed partners and flags a clash if either list lacks the other.
                ' Both modes also need "[Id1]" in the other function's cell that day. Separately,
                ' "[Id1]" or "%%" already in the current cell gives "nej", but only once some row
                ' has passed the outer filter.
                If ((Plan_new.Kontrol_New = False AndAlso InStr(Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Kontrol").ToString, "-" & AktuellefeltNR & "-") > 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(Ugedag).Item("r" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString).ToString, "[" & Id1Navn & "]") > 0) _
                Or (Plan_new.Kontrol_New = False AndAlso InStr(AktuellefeltKontrol, "-" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString & "-") > 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(Ugedag).Item("r" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString).ToString, "[" & Id1Navn & "]") > 0) _
                Or (Plan_new.Kontrol_New = True AndAlso InStr(Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Kontrol_New_OK_TOBE").ToString, "-" & AktuellefeltNR & "-") = 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(Ugedag).Item("r" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString).ToString, "[" & Id1Navn & "]") > 0) _
                Or (Plan_new.Kontrol_New = True AndAlso InStr(AktuellefeltKontrol_New_OK_TOBE, "-" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString & "-") = 0 AndAlso InStr(dsplan1.Tables("Plan1").Rows(Ugedag).Item("r" & Planfordel_new.dsplanadminmax.Tables("Planadmin").Rows(i).Item("Nr").ToString).ToString, "[" & Id1Navn & "]") > 0)) _
                Or InStr(Aktuellefelt, "[" & Id1Navn & "]") > 0 Or InStr(Aktuellefelt, "%%") > 0 Then
                    ret = "nej"
                End If
            End If

        Next
        Return ret
    End Function
    ''' <summary>
    ''' Filters the ids in Personale by one function rule and returns those that pass as
    ''' ",[id],[id],", so callers can test membership with ",[id],". RegelType picks the rule: a
    ''' working-time span, a shift code, or group membership. FindFlereDageITraek sets how many days
    ''' from dagPaaUgen are checked, and empty or 0 means 1.
    ''' </summary>
    Function HentPersonaleAngivetIEnkeltFunktionsRegel(ByVal Dat As Integer, ByVal RegelType As String, ByVal Regel As String, ByVal RegelDagPaaUgen As String, ByVal Antal As String, ByVal Nornetix_MTTKoder() As String, ByVal Personale As String, ByVal dagPaaUgen As Integer, ByVal FindFlereDageITraek As String)
        Dim MedarbejderString As String = ","

        If FindFlereDageITraek.ToString = "" Then FindFlereDageITraek = "1"
        Dim pdays As Integer = FindFlereDageITraek
        If pdays = 0 Then pdays = 1
        ' "[12],[34]" becomes "[12[34" and splits into "", "12", "34"; the empty first entry is
        ' skipped below.
        Dim myArrayPersonale() As String = Personale.Replace(",", "").Replace("]", "").Split("[")
        For m As Integer = 0 To myArrayPersonale.Count - 1
            If myArrayPersonale(m) <> "" Then

                If RegelType = "ArbejdsTid" Then
                    ' Regel must have at least six comma fields. Fields 1 and 4 are the time span,
                    ' and 0|2 and 3|5 are the interval pairs.
                    Dim myArray() As String = Regel.Split(",")

                    Dim laast As Boolean = False
                    ' Cuts the window so it ends at day 6. For example, dagPaaUgen 5 with 4 days
                    ' gives pdays 2. pdays is shared by all ids, so the shortened value carries
                    ' over to later staff.
                    If dagPaaUgen + pdays - 1 > 6 Then
                        pdays = 7 - dagPaaUgen
                    End If

                    For d = dagPaaUgen To dagPaaUgen + pdays - 1
                        ' Every day in the window must pass, and a failing day sets laast False
                        ' and ends the loop. The day filter checks dagPaaUgen, not d, against
                        ' RegelDagPaaUgen, and staff already added are skipped.
                        If InStr(MedarbejderString, "[" & myArrayPersonale(m) & "]") = 0 AndAlso InStr(RegelDagPaaUgen, dagPaaUgen) > 0 AndAlso Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, Dat, Plan_funk.Hent_Brugers_koder_i_dag("[" & myArrayPersonale(m) & "]", Nornetix_MTTKoder(d)), myArray(1), myArray(4), myArray(0) & "|" & myArray(2), myArray(3) & "|" & myArray(5), True) = "Ja" Then
                            Dim debug As String = Plan_funk.Hent_Brugers_koder_i_dag("[" & myArrayPersonale(m) & "]", Nornetix_MTTKoder(d))
                            laast = True
                        Else
                            laast = False
                            Exit For
                        End If
                    Next
                    If laast = True Then
                        MedarbejderString = MedarbejderString & "[" & myArrayPersonale(m) & "],"
                    End If

                End If
                If RegelType = "Vagtkode" Then
                    Dim myArray As String = Regel.Trim
                    Dim laast As Boolean = False
                    If dagPaaUgen + pdays - 1 > 6 Then
                        pdays = 7 - dagPaaUgen
                    End If
                    For d = dagPaaUgen To dagPaaUgen + pdays - 1
                        ' Takes the second "|" field of the day's codes, lower-cased, with outer
                        ' "@" trimmed and split on "@". For example, "@d@x@" gives "d" and "x".
                        Dim arr() As String = Plan_funk.Hent_Brugers_koder_i_dag("[" & myArrayPersonale(m) & "]", Nornetix_MTTKoder(d)).ToString.Split("|")(1).ToLower.Trim("@").Split("@")
                        For g As Integer = 0 To arr.Length - 1
                            ' Wrapping both sides in commas forces a whole-entry match: Regel
                            ' "D,N" becomes ",d,n,", which contains ",d," but matches no partial
                            ' code. laast is set for each code, and the loop stops at the first
                            ' match.
                            If InStr(MedarbejderString, "[" & myArrayPersonale(m) & "]") = 0 AndAlso InStr(RegelDagPaaUgen, dagPaaUgen) > 0 AndAlso myArray <> "" AndAlso InStr("," & myArray.ToLower & ",", "," & arr(g).ToLower & ",") > 0 Then
                                Dim debug As String = Plan_funk.Hent_Brugers_koder_i_dag("[" & myArrayPersonale(m) & "]", Nornetix_MTTKoder(d))
                                laast = True
                                Exit For
                            Else
                                laast = False

                            End If

                        Next
                    Next
                    If laast = True Then
                        MedarbejderString = MedarbejderString & "[" & myArrayPersonale(m) & "],"
                    End If
                End If
                If RegelType = "Først fra gruppe" Then

                    Dim myArray() As String = Regel.Split(",")

                    Dim laast As Boolean = False
                    If dagPaaUgen + pdays - 1 > 6 Then
                        pdays = 7 - dagPaaUgen
                    End If
                    For d = dagPaaUgen To dagPaaUgen + pdays - 1
                        If InStr(MedarbejderString, "[" & myArrayPersonale(m) & "]") = 0 AndAlso InStr(RegelDagPaaUgen, dagPaaUgen) > 0 Then
                            Dim iGruppe As Boolean = False

                            For i As Integer = 0 To Planfordel_new.dsGrupper.Tables("Grupper").Rows.Count - 1
                                ' Group members for the single date Dat. The user qualifies when
                                ' the group whose Id1 equals Regel contains "[id]", and the first
                                ' qualifying day ends the window loop.
                                Dim GrInd As String = Grupper.findInGroup(Planfordel_new.dsGrupper.Tables("Grupper").Rows(i).Item("Medlemmer").ToString, Dat, Dat)
                                If Planfordel_new.dsGrupper.Tables("Grupper").Rows(i).Item("Id1").ToString = Regel AndAlso InStr(GrInd, "[" & myArrayPersonale(m) & "]") > 0 Then iGruppe = True
                            Next
                            If iGruppe = True Then
                                laast = True
                                Exit For
                            End If
                        End If

                    Next
                    If laast = True Then
                        MedarbejderString = MedarbejderString & "[" & myArrayPersonale(m) & "],"
                    End If

                End If

            End If
        Next
        Return MedarbejderString
    End Function
    ''' <summary>
    ''' Checks whether candidate g, a row of Planfordel_new.idnavn, can take function row f on
    ''' Antal_gange_Fordeling consecutive days from Dag (1 when empty), stopping at day 6. It
    ''' returns False at the first failing day. If the week ends first, only the remaining days
    ''' decide; for example, Dag 5 with 3 required days checks only days 5 and 6.
    ''' </summary>
    Function CheckIfAllDayInARowAreAtWork(ByVal f As Integer, ByVal dsplan1 As DataSet, ByVal dsplan As DataSet, ByVal dsplanadminmax As DataSet, ByVal g As Integer, ByVal Dag As Integer, ByVal rumdag As Integer(), ByVal Dat As Integer) As Boolean
        Dim Fordel As Boolean = True
        Dim dagecount As Integer = 0
        Dim dage As Integer = 1
        If dsplan.Tables("Planadmin").Rows(f).Item("Antal_gange_Fordeling").ToString <> "" Then dage = dsplan.Tables("Planadmin").Rows(f).Item("Antal_gange_Fordeling")

        For d As Integer = Dag To 6
            ' Opening times for day d, split at Chr(255) into start and end.
            Dim start() As String = avanceret_aaben(Plan_new.MonthCalendar1.SelectionStart.Date, dsplan.Tables("Planadmin").Rows(f).Item("Start").ToString, dsplan.Tables("Planadmin").Rows(f).Item("Slut").ToString, dsplan.Tables("Planadmin").Rows(f).Item("Modetid_avanceret").ToString, d).ToString.Split(Chr(255))
            Dim rstart As String = start(0)
            Dim rslut As String = start(1)

            ' Head-count of working staff already in the function's cell, taken from both the
            ' employed and the substitute lists for the day.
            Dim antalIRumNu As Integer = AntalIrumDenneDag(dsplan1.Tables("Plan1").Rows(d).Item("r" & dsplan.Tables("Planadmin").Rows(f).Item("Nr")).ToString, Plan_new.Hvem_er_ansat_denne_dag(d) & Plan_new.Hvem_er_vikar_denne_dag(d), Plan_new.plannr, dsplan1.Tables("Plan1").Rows(d).Item("Dato"))

            Dim VanlInt As String = "ja"

            ' The candidate is tested only when the function is still short this day and they are
            ' not yet in its cell. Otherwise the day simply counts as passed.
            If rumdag(d) > 0 AndAlso antalIRumNu < rumdag(d) AndAlso InStr(dsplan1.Tables("Plan1").Rows(d).Item("r" & dsplan.Tables("Planadmin").Rows(f).Item("Nr").ToString).ToString, "[" & Planfordel_new.idnavn(g, 0) & "]") = 0 Then
                ' AndAlso binds tighter than OrElse, so this is two alternatives. Either the
                ' candidate is in the undistributed day-shift list with EjFjern "0" for the day,
                ' or they are employed that day with EjFjern "1". Both alternatives also need "+d"
                ' in idnavn(g, 8) and duty inside the opening span.
                If InStr(Plan_new.Tilbage_I_dagvagt_som_ikke_er_fordelt(d), ",[" & Planfordel_new.idnavn(g, 0) & "],") > 0 AndAlso Plan_funk.EjFjernDay(dsplan.Tables("Planadmin").Rows(f).Item("EjFjern").ToString, d) = "0" AndAlso InStr(Planfordel_new.idnavn(g, 8), "+" & d) > 0 AndAlso Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, dsplan1.Tables("Plan1").Rows(d).Item("Dato"), Plan_funk.Hent_Brugers_koder_i_dag("[" & Planfordel_new.idnavn(g, 0) & "]", Plan_new.Nornetix_MTTKoder(d)), rstart, rslut, dsplan.Tables("Planadmin").Rows(f).Item("Start_interval").ToString, dsplan.Tables("Planadmin").Rows(f).Item("Slut_interval").ToString, True) = "Ja" OrElse InStr(Plan_new.Hvem_er_ansat_denne_dag(d), "[" & Planfordel_new.idnavn(g, 0) & "]") > 0 AndAlso Plan_funk.EjFjernDay(dsplan.Tables("Planadmin").Rows(f).Item("EjFjern").ToString, d) = "1" AndAlso InStr(Planfordel_new.idnavn(g, 8), "+" & d) > 0 AndAlso Plan_funk.Er_brugeren_i_Paa_Vagt_i_tidsrum(Plan_new.plannr, dsplan1.Tables("Plan1").Rows(d).Item("Dato"), Plan_funk.Hent_Brugers_koder_i_dag("[" & Planfordel_new.idnavn(g, 0) & "]", Plan_new.Nornetix_MTTKoder(d)), rstart, rslut, dsplan.Tables("Planadmin").Rows(f).Item("Start_interval").ToString, dsplan.Tables("Planadmin").Rows(f).Item("Slut_interval").ToString, True) = "Ja" Then

                    For u = 0 To dsplanadminmax.Tables("Planadmin").Rows.Count - 1
                        ' Applies the same Kontrol rules as ErDerKonflikter to every other
                        ' function the candidate holds on day d. It also skips category 4 and
                        ' functions whose Hent_Fra_Anden_Plan is "True".
                        If dsplanadminmax.Tables("Planadmin").Rows(u).Item("Nr").ToString <> dsplan.Tables("Planadmin").Rows(f).Item("Nr").ToString AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Fremmode_kategori").ToString <> "3" AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Fremmode_kategori").ToString <> "2" AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Fremmode_kategori").ToString <> "4" AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Fremmode_kategori").ToString <> "-1" AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Hent_Fra_Anden_Plan").ToString <> "True" AndAlso ((Plan_new.Kontrol_New = False AndAlso dsplanadminmax.Tables("Planadmin").Rows(u).Item("Kontrol").ToString.Length > 1) OrElse (Plan_new.Kontrol_New = True)) Then
                            If InStr(dsplan1.Tables("Plan1").Rows(d).Item("r" & dsplanadminmax.Tables("Planadmin").Rows(u).Item("Nr").ToString).ToString, "[" & Planfordel_new.idnavn(g, 0) & "]") > 0 Then
                                If (Plan_new.Kontrol_New = False AndAlso InStr(dsplanadminmax.Tables("Planadmin").Rows(u).Item("Kontrol").ToString, "-" & dsplan.Tables("Planadmin").Rows(f).Item("Nr").ToString & "-") > 0) Or (Plan_new.Kontrol_New = False AndAlso InStr(dsplan.Tables("Planadmin").Rows(f).Item("Kontrol").ToString, "-" & dsplanadminmax.Tables("Planadmin").Rows(u).Item("Nr").ToString & "-") > 0) Or (Plan_new.Kontrol_New = True AndAlso InStr(dsplanadminmax.Tables("Planadmin").Rows(u).Item("Kontrol_New_OK_TOBE").ToString, "-" & dsplan.Tables("Planadmin").Rows(f).Item("Nr").ToString & "-") = 0) Or (Plan_new.Kontrol_New = True AndAlso InStr(dsplan.Tables("Planadmin").Rows(f).Item("Kontrol_New_OK_TOBE").ToString, "-" & dsplanadminmax.Tables("Planadmin").Rows(u).Item("Nr").ToString & "-") = 0) Then
                                    VanlInt = "nej"
                                    Fordel = False
                                    Exit For

                                End If
                            End If
                        End If
                    Next
                Else
                    ' If the candidate is not eligible on a day the function is short, the whole
                    ' run fails.
                    VanlInt = "nej"
                    Fordel = False

                End If

            End If
            Dim vdate As DateTime = DatoHelper.datetodato(dsplan1.Tables("Plan1").Rows(d).Item("Dato").ToString, "")
            ' A day that otherwise passes still fails if the candidate lacks the competence that
            ' FindSpcKompForRoom gives for this function on that date.
            If VanlInt = "ja" AndAlso Not KompetenceModule.HasUserKompThisDayNew(Planfordel_new.idnavn(g, 0), Planfordel_new.idnavn(g, 11), Plan_new.copy_plannr, FindSpcKompForRoom(dsplan.Tables("Planadmin").Rows(f).Item("Nr").ToString, Plan_new.DGV1ST).ToString, DatoHelper.datotodate(vdate)) Then
                VanlInt = "nej"
                Fordel = False
                Exit For
            End If

            If VanlInt = "ja" Then
                dagecount = dagecount + 1
            End If
            ' Every checked day either counts or sets Fordel False, so the loop ends after dage
            ' passing days or at the first failure.
            If dagecount >= dage OrElse Fordel = False Then
                Exit For
            End If
        Next
        Return Fordel
    End Function

End Module
