' Keeps staff competence in sync with the weekly plan grid, using strings of "-"-separated entries
' of the form "plan:nr,from:to:pct,...", where each range after the first comma is a validity
' period. RefreshKompetenceForPlan works on one day: for rows of category "-3" in Plan_new it
' builds the list of allowed users from a linked function row and from users' Kompetence_alle,
' swaps in a choice cell, and writes each row's per-day "first|chosen" text into
' KompetenceForThisFunctionWeek. The HasUser… and GetUser… functions test a competence string
' against a day or a period. KompDGVsave reads one user's row, converts it, then calls
' FindKompForNr, MergeDates and RemoveKompForNr in that order before saving and reloading the
' grid. All of them share Plan_new's grid and row data, and KompDGVsave and its helpers share
' Kompetence.Plannr as the plan being edited.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Module KompetenceModule

    ''' <summary>
    ''' Dat is a date integer that datetodato turns into a date. dsplan1, when given, supplies and
    ''' receives the per-day values instead of the grid cells, through its Plan1 table (one row per
    ''' weekday, one "r"+Nr column per plan row). Row, when above -1, limits the function-row lookup
    ''' to that one grid row. Any exception inside is swallowed, so a malformed string silently
    ''' stops the rest of the refresh.
    ''' </summary>
    Public Sub RefreshKompetenceForPlan(Dat As Integer, Optional dsplan1 As DataSet = Nothing, Optional Row As Integer = -1)
        ' DayOfWeek gives Sunday = 0 and Monday = 1, so after subtracting 1 Monday becomes 0 and
        ' Sunday becomes -1, which the next line moves to 6. Day d then uses grid column d*2+1 for
        ' the choice cell and d*2+2 for the stored key; for example, Wednesday gives d = 2 and
        ' columns 5 and 6.
        Dim ThisDayOfWeek As Integer = datetodato(Dat, "").DayOfWeek - 1 '' 0 - 6
        If ThisDayOfWeek = -1 Then ThisDayOfWeek = 6
        Try
            For i As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                ' Only rows of category "-3" get a choice cell. Their original week string holds
                ' seven "-"-separated day entries, and the second "|" part of each entry can point
                ' to another row as "F"+Nr.
                If Plan_new.DGV1ST(i).Fremmode_kategori = "-3" Then
                    Dim thisfunktionlist As String() = Plan_new.DGV1ST(i).OrgKompetenceForThisFunctionWeek.Trim("-").Split("-")
                    Dim thisfunktionDat As String() = thisfunktionlist(ThisDayOfWeek).Split("|")
                    If InStr(thisfunktionDat(1), "F") Then
                        Dim GuideNrListID As String = "|"
                        Dim GuideNrListname As String = "|"

                        For j As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                            ' Finds the row whose Nr equals the "F" reference. When Row is given,
                            ' only that row may match, so other rows with the same Nr are skipped.
                            If (Plan_new.DGV1ST(j).Nr = thisfunktionDat(1).Replace("F", "") AndAlso Row = -1) OrElse (Plan_new.DGV1ST(j).Nr = thisfunktionDat(1).Replace("F", "") AndAlso Row > -1 AndAlso j = Row) Then

                                ' The names in this row's FunktionList become the alternatives
                                ' stored on the function row, each with a "+" prefix and "/"
                                ' between them. The same names are collected into two "|a|b|"
                                ' lists: one to narrow to uncovered names and one to hold the
                                ' names that are kept.
                                Dim LevNavnList As String() = Plan_new.DGV1ST(i).FunktionList.Trim("|").Split("|")
                                Dim rowdata As String() = Plan_new.DGV1ST(j).KompetenceForThisFunctionWeek.Trim("-").Split("-")
                                ' Keeps the first "|" part of the function row's day entry and
                                ' replaces everything after it. For example, "5|old" with names 12
                                ' and K3 becomes "5|+12/+K3/", and the trim on the next line gives
                                ' "5|+12/+K3".
                                Dim NewdataS As String = rowdata(ThisDayOfWeek).Split("|")(0) & "|"


                                For loopA As Integer = 0 To LevNavnList.Length - 1
                                    If LevNavnList(loopA) <> "" Then

                                        NewdataS &= "+" & LevNavnList(loopA) & "/"
                                        GuideNrListID &= LevNavnList(loopA) & "|"
                                        GuideNrListname &= LevNavnList(loopA) & "|"

                                    End If
                                Next
                                rowdata(ThisDayOfWeek) = NewdataS.Trim("/").Trim("|")
                                ' With no names, the entry trims down to just the first part
                                ' ("5"), and this step rebuilds it as "5|5" so that later
                                ' Split("|")(1) lookups still find a second part.
                                If rowdata(ThisDayOfWeek).IndexOf("|") = -1 Then
                                    rowdata(ThisDayOfWeek) &= "|" & rowdata(ThisDayOfWeek)
                                End If

                                ' The week string is only written back when it still has exactly
                                ' seven day entries. A shorter or longer string is left unchanged.
                                If rowdata.Length = 7 Then
                                    Plan_new.DGV1ST(j).KompetenceForThisFunctionWeek = rowdata(0) & "-" & rowdata(1) & "-" & rowdata(2) & "-" & rowdata(3) & "-" & rowdata(4) & "-" & rowdata(5) & "-" & rowdata(6)
                                End If

                                ' These are the user ids already placed on the function row for
                                ' this day. They come from the stored-key column, or from the
                                ' Plan1 table when dsplan1 is given. Only numeric ids are looked
                                ' up.
                                Dim KompListName() As String = GetAllId1_fromCell(Plan_new.DataGridView1.Rows(j).Cells(ThisDayOfWeek * 2 + 1 + 1).Value.ToString())
                                If dsplan1 IsNot Nothing Then KompListName = GetAllId1_fromCell(dsplan1.Tables("Plan1").Rows(ThisDayOfWeek)("r" & Plan_new.DGV1ST(j).Nr).ToString())

                                For loopb As Integer = 0 To KompListName.Length - 1
                                    If IsNumeric(KompListName(loopb)) Then
                                        Dim XSingleUser As New SingleUser
                                        GetSingelUserFromId1(XSingleUser, KompListName(loopb))
                                        Dim Kompsp() As String = XSingleUser.Kompetence_alle.ToString().Split("-")

                                        For loopK As Integer = 0 To Kompsp.Length - 1
                                            Dim KompL() As String = Kompsp(loopK).Split(",")
                                            Dim Kompt() As String = KompL(0).Split(":")
                                            ' An entry counts when its plan matches
                                            ' Plan_new.plannr, or when its number contains "K",
                                            ' which matches across plans. Only numbers still in
                                            ' GuideNrListID are checked.
                                            If (Kompt(0) <> "" AndAlso Plan_new.plannr = CDbl(Kompt(0))) OrElse (Kompt(0) <> "" AndAlso InStr(Kompt(1), "K")) Then
                                                If InStr(GuideNrListID, "|" & Kompt(1) & "|") Then



                                                    For looptA As Integer = 1 To KompL.Length - 1
                                                        Dim kompDataA As String() = KompL(looptA).Split(":")
                                                        ' The range is inclusive at both ends. A user whose
                                                        ' range covers Dat removes that number from
                                                        ' GuideNrListID. After the loop, GuideNrListID holds
                                                        ' only the numbers that no assigned user covers on
                                                        ' this day.
                                                        If Dat <= CDbl(kompDataA(1)) AndAlso Dat >= CDbl(kompDataA(0)) Then
                                                            GuideNrListID = GuideNrListID.Replace("|" & Kompt(1) & "|", "|")
                                                        End If
                                                    Next
                                                End If

                                            End If
                                        Next
                                    End If
                                Next


                                ' Only the first matching function row is used.
                                Exit For
                            End If
                        Next

                        ' Runs only if at least one name was collected. Otherwise the row keeps
                        ' its current cell and stored value.
                        If GuideNrListname <> "|" Then


                            Dim thisdata As String = Plan_new.DataGridView1.Rows(i).Cells(ThisDayOfWeek * 2 + 1 + 1).Value
                            If dsplan1 IsNot Nothing Then thisdata = dsplan1.Tables("Plan1").Rows(ThisDayOfWeek)("r" & Plan_new.DGV1ST(i).Nr).ToString()
                            Dim newdatalist() As String = GuideNrListID.Trim("|").Split("|")
                            Dim NewDictionary As New Dictionary(Of String, String)
                            ' The row's Tag holds a key-to-text dictionary of the choices. It is
                            ' copied so that removing entries does not change the Tag.
                            NewDictionary = Plan_new.DataGridView1.Rows(i).Tag
                            Dim NewDictionaryCopy As New Dictionary(Of String, String)(NewDictionary)

                            For loop1 As Integer = 0 To newdatalist.Length - 1
                                If newdatalist(loop1) <> "" Then
                                    ' Enumerable.Reverse copies the entries before yielding them,
                                    ' so removing from NewDictionaryCopy inside this loop does not
                                    ' disturb the enumeration. Each uncovered number is taken out
                                    ' of both the choices and GuideNrListname. The name list is
                                    ' only narrowed while the dictionary has entries to loop over.
                                    For Each pair As KeyValuePair(Of String, String) In NewDictionaryCopy.Reverse()
                                        If pair.Key = newdatalist(loop1) Then
                                            NewDictionaryCopy.Remove(newdatalist(loop1))
                                        End If
                                        GuideNrListname = GuideNrListname.Replace("|" & newdatalist(loop1) & "|", "|")
                                    Next
                                End If
                            Next
                            Dim newdatagg As New DataGridViewComboBoxCell
                            GuideNrListname = GuideNrListname.Trim("|")
                            ' Applies when more than one name is kept and the current value is not
                            ' among them. A placeholder key "x" is then added and selected, so the
                            ' cell shows no stale user.
                            If InStr("|" & GuideNrListname & "|", "|" & thisdata & "|") = 0 AndAlso GuideNrListname.IndexOf("|") > 0 Then
                                NewDictionaryCopy.Add("x", "????")
                                thisdata = "x"
                            End If
                            ' If every choice was removed, a single "x" entry shows "Ingen" and is
                            ' selected. This keeps the combo cell bound to a non-empty source.
                            If NewDictionaryCopy.Count = 0 Then
                                NewDictionaryCopy.Add("x", "Ingen")
                                thisdata = "x"
                            End If

                            newdatagg.DataSource = New BindingSource(NewDictionaryCopy, Nothing)
                            newdatagg.DisplayMember = "Value"
                            newdatagg.ValueMember = "Key"

                            ' With several names, or none, the current or placeholder value is
                            ' kept. With exactly one name left, that name is selected directly.
                            If GuideNrListname.IndexOf("|") > 0 OrElse GuideNrListname = "" Then
                                If InStr("|" & GuideNrListname & "|", "|" & thisdata & "|") > 0 AndAlso thisdata <> "" Then
                                    newdatagg.Value = thisdata
                                Else
                                    newdatagg.Value = thisdata
                                End If
                            Else
                                newdatagg.Value = GuideNrListname
                            End If

                            ' Rows that share the function row's Nr are updated. When the chosen
                            ' value contains "K", every other kept name's "+name" alternative is
                            ' removed from that row's day entry, and the doubled or outer "/" left
                            ' behind is cleaned up. For example, "5|+12/+K3" with K3 chosen
                            ' becomes "5|+K3".
                            For loopDa As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                                Dim rowdata2D As String() = thisfunktionlist(ThisDayOfWeek).Split("|")
                                If Plan_new.DGV1ST(loopDa).Nr = rowdata2D(1).Replace("F", "") Then

                                    Dim Komp = Plan_new.DGV1ST(loopDa).KompetenceForThisFunctionWeek.Trim("-").Split("-")
                                    If InStr(thisdata, "K") Then
                                        Dim Users = GuideNrListname.Split("|")
                                        For loopb As Integer = 0 To Users.Length - 1
                                            If Users(loopb) <> thisdata Then
                                                Komp(ThisDayOfWeek) = Komp(ThisDayOfWeek).Replace("+" & Users(loopb), "").Replace("//", "/").Trim("/")
                                            End If
                                        Next
                                    End If
                                    If Komp.Length = 7 Then
                                        Plan_new.DGV1ST(loopDa).KompetenceForThisFunctionWeek = Komp(0) & "-" & Komp(1) & "-" & Komp(2) & "-" & Komp(3) & "-" & Komp(4) & "-" & Komp(5) & "-" & Komp(6)
                                    End If
                                End If
                            Next
                            ' CheckEjKomp is true only while the new cell is put in place and its
                            ' key column is written, and it is reset right after.
                            Plan_new.CheckEjKomp = True

                            Plan_new.DataGridView1.Rows(i).Cells(ThisDayOfWeek * 2 + 1) = newdatagg
                            Plan_new.DataGridView1.Rows(i).Cells(ThisDayOfWeek * 2 + 1 + 1).Value = thisdata

                            Plan_new.CheckEjKomp = False
                        End If
                    End If
                End If
            Next

            ' Second pass: each "-3" row's day entry becomes "first|" plus the choice cell's
            ' value. With dsplan1, an empty Plan1 cell is first filled from the grid, and the
            ' Plan1 value then wins. This row is written back without the seven-entry check, so a
            ' short string ends the refresh through the outer Catch.
            For i As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                If Plan_new.DGV1ST(i).Fremmode_kategori = "-3" Then
                    Dim rowdata As String() = Plan_new.DGV1ST(i).KompetenceForThisFunctionWeek.Trim("-").Split("-")
                    Dim NewdataS As String() = rowdata(ThisDayOfWeek).Split("|")
                    rowdata(ThisDayOfWeek) = NewdataS(0) & "|" & Plan_new.DataGridView1.Rows(i).Cells(ThisDayOfWeek * 2 + 1).Value
                    If dsplan1 IsNot Nothing Then
                        If dsplan1.Tables("Plan1").Rows(ThisDayOfWeek)("r" & Plan_new.DGV1ST(i).Nr).ToString() = "" Then dsplan1.Tables("Plan1").Rows(ThisDayOfWeek)("r" & Plan_new.DGV1ST(i).Nr) = Plan_new.DataGridView1.Rows(i).Cells(ThisDayOfWeek * 2 + 1).Value
                        rowdata(ThisDayOfWeek) = NewdataS(0) & "|" & dsplan1.Tables("Plan1").Rows(ThisDayOfWeek)("r" & Plan_new.DGV1ST(i).Nr)
                    End If
                    Plan_new.DGV1ST(i).KompetenceForThisFunctionWeek = rowdata(0) & "-" & rowdata(1) & "-" & rowdata(2) & "-" & rowdata(3) & "-" & rowdata(4) & "-" & rowdata(5) & "-" & rowdata(6)
                End If
            Next

            ' Third pass: rows outside category "-3" whose original string mentions "G" or "F"
            ' copy, for this day, the value chosen on the function row they reference through
            ' "F"+Nr.
            For i As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                Dim sr As Integer = InStr(Plan_new.DGV1ST(i).OrgKompetenceForThisFunctionWeek, "F")
                If (Plan_new.DGV1ST(i).Fremmode_kategori <> "-3" AndAlso InStr(Plan_new.DGV1ST(i).OrgKompetenceForThisFunctionWeek, "G")) OrElse (Plan_new.DGV1ST(i).Fremmode_kategori <> "-3" AndAlso InStr(Plan_new.DGV1ST(i).OrgKompetenceForThisFunctionWeek, "F")) Then
                    Dim rowlist As String() = Plan_new.DGV1ST(i).KompetenceForThisFunctionWeek.Trim("-").Split("-")
                    Dim rowdataN As String() = rowlist(ThisDayOfWeek).Split("|")
                    Dim newdatalist As String() = Plan_new.DGV1ST(i).OrgKompetenceForThisFunctionWeek.Trim("-").Split("-")
                    Dim newrDataArray As String() = newdatalist(ThisDayOfWeek).Split("|")
                    If newrDataArray.Length > 1 AndAlso InStr(newrDataArray(1), "F") Then
                        For loopF As Integer = 0 To Plan_new.DataGridView1.Rows.Count - 1
                            Dim rowlist1 As String() = Plan_new.DGV1ST(loopF).KompetenceForThisFunctionWeek.Trim("-").Split("-")
                            If Plan_new.DGV1ST(loopF).Nr = newrDataArray(1).Replace("F", "") Then
                                Dim NrAndUser1 As String() = rowlist1(ThisDayOfWeek).Split("|")
                                ' A placeholder "x" on the function row is not copied, so the
                                ' referencing row keeps its previous second part.
                                If NrAndUser1(1) <> "x" Then
                                    rowlist(ThisDayOfWeek) = rowdataN(0) & "|" & NrAndUser1(1)
                                    If rowlist.Length = 7 Then
                                        Plan_new.DGV1ST(i).KompetenceForThisFunctionWeek = rowlist(0) & "-" & rowlist(1) & "-" & rowlist(2) & "-" & rowlist(3) & "-" & rowlist(4) & "-" & rowlist(5) & "-" & rowlist(6)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns True when any group in Plan_new.AlleGrupper has a ShortName that contains both "-n-"
    ''' and "[Id1]", where n is Gruppe without its "G". Otherwise it returns False. There is no
    ''' return type, so the result is a boxed Boolean.
    ''' </summary>
    Private Function MemberOfGroup(ByVal Id1 As String, ByVal Gruppe As String)

        MemberOfGroup = False
        For i As Integer = 0 To Plan_new.AlleGrupper.Count - 1
            Dim s1 = Plan_new.AlleGrupper(i).ShortName
            If InStr(Plan_new.AlleGrupper(i).ShortName, "-" & Gruppe.Replace("G", "") & "-") <> 0 AndAlso InStr(Plan_new.AlleGrupper(i).ShortName, "[" & Id1 & "]") <> 0 Then
                MemberOfGroup = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True only if the user's competence string Komp satisfies every non-empty requirement
    ''' token for Dat's weekday. Nr holds one "|" list per day, or a single number that is used for
    ''' all seven days. An empty Nr, a null Komp, or a day with no non-empty tokens gives False. For
    ''' example, Nr "5" becomes "5-5-5-5-5-5-5", and Komp "-3:5,100:200:100" with Plannr_ "3" and
    ''' Dat 150 returns True, while Dat 250 returns False.
    ''' </summary>
    Public Function HasUserKompThisDayNew(ByVal Id1 As String, ByVal Komp As String, ByVal Plannr_ As String, ByVal Nr As String, ByVal Dat As Integer) As Boolean
        If Nr = "" Then Return False
        If IsNumeric(Nr) Then Nr = Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr & "-" & Nr
        Dim Flag As Boolean = False
        Dim iUserId1 = CDbl(Id1)
        Dim Nr7() As String = Nr.Trim("-").Split("-")

        Dim ThisDayOfWeek As Integer = datetodato(Dat, "").DayOfWeek - 1 '' 0 - 6
        If ThisDayOfWeek = -1 Then ThisDayOfWeek = 6
        Dim Komps As String() ''user data
        Dim thisNr As String() '' funkt. data

        If Komp Is Nothing Then Return False Else Komps = Komp.ToString().Split("-")
        thisNr = Nr7(ThisDayOfWeek).Trim("|").Split("|")

        For nrloop = 0 To thisNr.Length - 1
            If thisNr(nrloop) <> "" Then
                Dim Flag1 As Boolean = False
                ' A plain token is checked in one of two ways. A number must match an entry
                ' "Plannr_:nr", or any plan when the number contains "K", and have a range
                ' covering Dat. A "G" token instead needs group membership.
                If InStr(thisNr(nrloop), "+") = 0 Then ''Not Availible for plan
                    For i As Integer = 0 To Komps.Count - 1
                        Dim Nr1 As String() = Komps(i).Split(",")
                        If Nr1(0) <> "" Then
                            Dim plandata() As String = Nr1(0).Split(":")
                            ' A "G" token passes this test for any entry with a non-empty first
                            ' part. Group membership is therefore only checked while scanning such
                            ' an entry, so a user whose string has no entries fails a "G" token.
                            If (plandata.Length > 1 AndAlso plandata(0) = Plannr_ AndAlso plandata(1) = thisNr(nrloop)) OrElse (plandata.Length > 1 AndAlso plandata(0) <> "" AndAlso InStr(plandata(1), "K") > 0 AndAlso plandata(1) = thisNr(nrloop)) OrElse InStr(thisNr(nrloop), "G") Then
                                If InStr(thisNr(nrloop), "G") = 0 Then
                                    For m As Integer = 1 To Nr1.Length - 1
                                        Dim dataTo() As String = Nr1(m).Split(":")
                                        If Dat <= CDbl(dataTo(1)) AndAlso Dat >= CDbl(dataTo(0)) Then
                                            Flag1 = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    If MemberOfGroup(Id1, thisNr(nrloop)) = True Then Flag1 = True
                                End If
                                If Flag1 = True Then Exit For
                            End If
                        End If
                    Next
                Else ''availible 

                    ' A "+" token lists alternatives separated by "/", such as "+12/+K3". It
                    ' passes when any one alternative has an entry, for this plan or any plan
                    ' containing ":alt", with a range covering Dat.
                    Dim thisPlanList As String() = thisNr(nrloop).Split("/")
                    Dim Flag2 As Boolean = False
                    For t As Integer = 0 To thisPlanList.Length - 1
                        For i As Integer = 0 To Komps.Count - 1 ''Kompetence datas

                            Dim Nr1 As String() = Komps(i).Split(",")
                            If Nr1(0) = Plannr_ & ":" & thisPlanList(t).Replace("+", "") OrElse InStr(Nr1(0) & ";", ":" & thisPlanList(t).Replace("+", "")) > 0 Then
                                For n As Integer = 1 To Nr1.Length - 1
                                    Dim dataTo() As String = Nr1(n).Split(":")
                                    If Dat <= CDbl(dataTo(1)) AndAlso Dat >= CDbl(dataTo(0)) Then
                                        Flag2 = True
                                        Exit For
                                    End If
                                Next
                                If Flag2 = True Then Exit For
                            End If
                        Next
                        If Flag2 = True Then Exit For
                    Next
                    If Flag2 = True Then Flag1 = True
                End If
                ' The first unmet token ends the search with False. Flag only records that at
                ' least one token was checked and met.
                If Flag1 = False Then Return False
                Flag = True
            End If
        Next
        Return Flag
    End Function

    ''' <summary>
    ''' True when some entry for Nr has a range that overlaps the period DatFrom..DatTo at all.
    ''' Entries for "K" numbers match from any plan, while other numbers must match "Plannr_:Nr".
    ''' For example, range 100:200 with the period 150:300 overlaps and gives True, while the period
    ''' 201:300 gives False. A null Komp gives False.
    ''' </summary>
    Public Function HasUserKomp(ByVal Komp As String, ByVal Plannr_ As String, ByVal Nr As String, ByVal DatFrom As Integer, DatTo As Integer) As Boolean
        Dim Flag As Boolean = False
        If Komp Is Nothing Then Return Flag
        Dim Komps As String() = Komp.ToString().Split("-")
        For i As Integer = 0 To Komps.Count - 1
            Dim Nr1 As String() = Komps(i).Split(",")
            ' The ";" is appended so that ":Nr;" can only match when Nr ends the entry's first
            ' part. This keeps, for example, ":K3" from matching ":K31".
            If Nr1(0) = Plannr_ & ":" & Nr OrElse (InStr(Nr1(0) & ";", ":" & Nr & ";") > 0 AndAlso InStr(Nr, "K") > 0) Then
                For j As Integer = 1 To Nr1.Length - 1
                    Dim dataFromTo = Nr1(j).Split(":")
                    If DatFrom <= CDbl(dataFromTo(1)) AndAlso DatTo >= CDbl(dataFromTo(0)) Then
                        Flag = True
                        Exit For
                    End If
                Next
                If Flag = True Then Exit For
            End If
        Next
        Return Flag
    End Function

    ''' <summary>
    ''' Unlike HasUserKomp, this needs one range that contains the whole period. Range 100:200 gives
    ''' True for the period 120:180 but False for 150:300.
    ''' </summary>
    Public Function HasUserKompAllPeriod(ByVal Komp As String, ByVal Plannr_ As String, ByVal Nr As String, ByVal DatFrom As Integer, DatTo As Integer) As Boolean
        Dim Result As Boolean = False
        Dim Komps As String() = Komp.Split("-")
        For i As Integer = 0 To Komps.Count - 1
            Dim Nr1 As String() = Komps(i).Split(",")
            If Nr1(0) = Plannr_ & ":" & Nr OrElse (InStr(Nr1(0) & ";", ":" & Nr & ";") > 0 AndAlso InStr(Nr, "K") > 0) Then
                For j As Integer = 1 To Nr1.Length - 1
                    Dim datatolist As String() = Nr1(j).Split(":")
                    If CDbl(datatolist(0)) <= DatFrom AndAlso CDbl(datatolist(1)) >= DatTo Then
                        Result = True
                        Exit For
                    End If
                Next
                If Result = True Then Exit For
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Returns "from|to|pct" for the first range of the entry "Plannr_:Nr" that overlaps the
    ''' period, or "||" when none does. "K" numbers from other plans are not matched here.
    ''' </summary>
    Public Function GetUserKompProcentAndDates(ByVal Komp As String, ByVal Plannr_ As String, ByVal Nr As String, ByVal DatFrom As Integer, DatTo As Integer)
        Dim Procent As String = ""
        Dim resultDateTo As String = ""
        Dim resultDateFrom As String = ""
        Dim Komps As String() = Komp.Split("-")
        For i As Integer = 0 To Komps.Count - 1
            Dim Nr1 As String() = Komps(i).Split(",")
            If Nr1(0) = Plannr_ & ":" & Nr Then
                For j As Integer = 1 To Nr1.Length - 1
                    Dim datatolist As String() = Nr1(j).Split(":")
                    If DatFrom <= CDbl(datatolist(1)) AndAlso DatTo >= CDbl(datatolist(0)) Then

                        resultDateFrom = datatolist(0)
                        resultDateTo = datatolist(1)
                        Procent = datatolist(2)
                        Exit For
                    End If
                Next
                ' Only a non-empty percent stops the outer search, so a later entry can still
                ' overwrite a match whose percent is empty.
                If Procent <> "" Then Exit For
            End If
        Next
        Return resultDateFrom & "|" & resultDateTo & "|" & Procent
    End Function


    ''' <summary>
    ''' sender.Tag holds four "|"-separated parts: flag, UserID, a date, and the number used as
    ''' PlanNr1. Flag "A" also updates Kompetence; any other flag changes only Kompetence_alle. The
    ''' plan is Kompetence.Plannr, which the callers set.
    ''' </summary>
    Public Sub KompDGVsave(sender As Object, e As EventArgs)
        ' Opens the user's Bruger_planer row with its adapter, so the same row can be written back
        ' by SQL_SaveDataset. ds2 holds the plan's function rows that ConvertOldToNewKompetence
        ' uses for conversion.
        Dim GridName() As String = sender.tag.ToString().Split("|")

        Dim dsKomp As New DataSet
        Dim Params As Object() = SQL_con("SELECT TOP 1 AdminId1,Funktioner,Kompetence,Kompetence_alle FROM Bruger_planer where Lnogle = '" & Lokalnogle & "' and UserID = " & GridName(1), "Bruger", "KompDGV_CellContentClick", Nothing, True, True, "", "")
        dsKomp = CType(Params(0), DataSet)
        Dim Adp As SqlClient.SqlDataAdapter = CType(Params(1), SqlClient.SqlDataAdapter)


        Dim ds2 As New DataSet
        ds2.Clear()
        ds2 = SQL_con("SELECT * FROM Ugeplanadmin where Aplan = " & Kompetence.Plannr & " and Lnogle = '" & Lokalnogle & "' and Hent_Fra_Anden_Plan <> 'True' and Fremmode_kategori <> -1 order by Gruppenr", "Rum", "Kompetence_Load", Nothing, False, True, "", "")

        ' Both columns are converted to the new format first, so that the find, merge and remove
        ' helpers below see "plan:nr,ranges" entries.
        If GridName(0) = "A" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence") = Kompetence.ConvertOldToNewKompetence(Kompetence.Plannr, dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString(), dsKomp.Tables("Bruger").Rows(0)("Funktioner").ToString(), "", ds2, "Rum").ToString()
        End If

        dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") = Kompetence.ConvertOldToNewKompetence(Kompetence.Plannr, dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString(), dsKomp.Tables("Bruger").Rows(0)("Funktioner").ToString(), "Kompetence_alle", ds2, "Rum").ToString()

        Dim PlanNr1 = GridName(3)
        ' The new range runs from the first day of the week containing GridName(2) to the open end
        ' 30000101, at 100 percent.
        Dim NewDates As String = datotodate(FindFirstDateInWeek(datetodato(GridName(2), ""))) & ":" & "30000101:100,"
        Dim NewDatesAll As String = datotodate(FindFirstDateInWeek(datetodato(GridName(2), ""))) & ":" & "30000101:100,"

        ' Only ranges that end after GridName(2) are kept as the old entry. These are merged with
        ' the new range, and then every entry for PlanNr1 is stripped before the merged entry is
        ' appended.
        Dim OldKomp As String = FindKompForNr(PlanNr1, dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString(), GridName(2), Kompetence.Plannr)
        Dim OldKompAll As String = FindKompForNr(PlanNr1, dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString(), GridName(2), Kompetence.Plannr)

        If GridName(0) = "A" Then
            NewDates = MergeDates(OldKomp, NewDates.Trim(","), PlanNr1)
        End If
        NewDatesAll = MergeDates(OldKompAll, NewDatesAll.Trim(","), PlanNr1)

        If GridName(0) = "A" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence") = RemoveKompForNr(PlanNr1, dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString())
        End If

        dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") = RemoveKompForNr(PlanNr1, dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString())

        If GridName(0) = "A" AndAlso NewDates <> "" Then
            ' The merged entry already starts and ends with "-", so appending it to "-a-" gives
            ' "-a--3:5,…-". The "--" replacement further down collapses that.
            dsKomp.Tables("Bruger").Rows(0)("Kompetence") += NewDates.Trim(",")
            FullLog("Kompetence", GridName(1), NewDatesAll.Replace(",", "."), "")
        End If
        If NewDatesAll <> "" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") += NewDatesAll.Trim(",")
            FullLog("Kompetence (grøn)", GridName(1), NewDatesAll.Replace(",", "."), "")
        End If

        ' An empty column is stored as "-", and a non-empty one is given a leading "-", so that
        ' every entry is enclosed by dashes for the "-plan:nr," searches.
        If GridName(0) = "A" AndAlso dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString() = "" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence") = "-"
        End If

        If GridName(0) = "A" AndAlso dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString().Length > 0 AndAlso dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString().Substring(0, 1) <> "-" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence") = "-" & CStr(dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString())
        End If

        If dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString() = "" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") = "-"
        End If

        If dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString().Length > 0 AndAlso dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString().Substring(0, 1) <> "-" Then
            dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") = "-" & CStr(dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString())
        End If

        If GridName(0) = "A" Then dsKomp.Tables("Bruger").Rows(0)("Kompetence") = dsKomp.Tables("Bruger").Rows(0)("Kompetence").ToString().Replace("--", "-")
        dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle") = dsKomp.Tables("Bruger").Rows(0)("Kompetence_alle").ToString().Replace("--", "-")

        SQL_SaveDataset(dsKomp, Adp, "Bruger", "KompDGV_CellContentClick", Nothing, True, "", "", "")
        ' The staff read at log-in, where the auto roster looks, read again with the new competence.
        Plan_funk.Alle_Users = New All_Users(True)

        ' The scroll position is saved before the grid is reloaded and OK is clicked. It is then
        ' restored, and the Catch ignores the case where the old index no longer fits the new
        ' rows.
        Dim rowindex = Plan_new.DataGridView1.FirstDisplayedScrollingRowIndex
        Plan_new.LoadFunkNamesData()
        Plan_new.LoadKompData()
        Plan_new.OK.PerformClick()

        Try
            Plan_new.DataGridView1.FirstDisplayedScrollingRowIndex = rowindex
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the entry for Nr from Komp as "-plan:nr,range,…-", keeping only three-part ranges
    ''' whose end is after Dat. It returns "" when Nr has no entry or no range qualifies. An
    ''' old-style "-plannr|Nr-" entry is first turned into an entry with one range
    ''' 10000101:30000101:100, so that it can be read like the others.
    ''' </summary>
    Public Function FindKompForNr(ByVal Nr As String, ByVal Komp As String, ByVal Dat As Integer, Plannr As Integer)
        If InStr(Komp, "-" & Plan_new.plannr & "|" & Nr & "-") > 0 Then Komp = Komp.Replace("-" & Plan_new.plannr & "|" & Nr & "-", "-" & Plannr & ":" & Nr & ",10000101:30000101:100-")
        Dim result As String = ""
        Dim ThisData As String = ""
        Dim IX = Komp.IndexOf("-" & Plannr & ":" & Nr & ",")
        ' For a "K" number the search matches ":Nr," under any plan and starts at the colon. The
        ' returned header then lacks the plan number, which MergeDates ignores because it only
        ' reads the ranges.
        If InStr(Nr, "K") > 0 Then IX = Komp.IndexOf(":" & Nr & ",")
        If IX >= 0 Then
            Dim IE = Komp.IndexOf("-", IX + 1)
            ' The substring runs from the leading "-" to the next "-", so it includes both dashes.
            ' Any "|" is read as ",".
            ThisData = Komp.Substring(IX, IE - IX + 1)
            ThisData = ThisData.Replace("|", ",")
            Dim FirstMember() As String = ThisData.Trim("-").Split(",")
            Dim resultMember As String = ""
            For i As Integer = 1 To FirstMember.Length - 1
                Dim splitDate As String() = FirstMember(i).Split(":")
                If splitDate.Length = 3 AndAlso CDbl(splitDate(1)) > Dat Then
                    If resultMember = "" Then resultMember = "-" & FirstMember(0) & ","
                    resultMember &= FirstMember(i) & ","
                End If
            Next
            If resultMember <> "" Then resultMember = resultMember.Trim(",") & "-"
            result = resultMember
        Else
            result = ThisData
        End If
        Return result
    End Function

    ''' <summary>
    ''' Removes every entry for Nr under Kompetence.Plannr, both the old-style "-plan|Nr-" and each
    ''' "-plan:Nr,…-", and leaves one "-" in its place. For example, "-a-3:5,100:200:100-b-" with
    ''' plan 3 and Nr 5 becomes "-a-b-".
    ''' </summary>
    Public Function RemoveKompForNr(ByVal Nr As String, ByVal Komp As String)
        If InStr(Komp, "-" & Kompetence.Plannr & "|" & Nr & "-") > 0 Then Komp = Komp.Replace("-" & Kompetence.Plannr & "|" & Nr & "-", "-")
        Dim ThisData As String = ""
        Dim IX = Komp.IndexOf("-" & Kompetence.Plannr & ":" & Nr & ",")
        While Komp.IndexOf("-" & Kompetence.Plannr & ":" & Nr & ",") > -1
            ThisData = ""
            IX = Komp.IndexOf("-" & Kompetence.Plannr & ":" & Nr & ",")
            If IX >= 0 Then
                Dim IE = Komp.IndexOf("-", IX + 1)
                ThisData = Komp.Substring(IX, IE - IX + 1)
                ThisData = ThisData.Replace("|", ",")
                ' Replace removes all copies of the exact entry text at once. The loop then
                ' searches again for a further entry with different ranges.
                Komp = Komp.Replace(ThisData, "-")
            End If
        End While

        Return Komp
    End Function

    ''' <summary>
    ''' Builds a fresh entry for Nr from the old entry's ranges (OldKomp) and one new range
    ''' (NewDates). It returns "-plan:nr,ranges-", or "" when no range is left. Old ranges that
    ''' start in the current week or later are dropped. Ranges that end before the current week are
    ''' kept unchanged.
    ''' </summary>
    Public Function MergeDates(ByVal OldKomp As String, ByVal NewDates As String, ByVal Nr As String)
        Dim allOldKompDates As String() = OldKomp.Trim("-").Split(",")
        ' The header always uses the number of the plan being edited, whatever plan the old entry named.
        Dim StartData As String = Kompetence.Plannr & ":" & Nr & ","
        Dim newDateList() As String = NewDates.Trim(",").Split(",")
        Dim NewdateFrom As Integer = 0
        Dim NewDateTo As Integer = 0
        Dim NewDateProcent As Integer = 0

        If newDateList(0) <> "" Then
            Dim newDatesDataList() As String = newDateList(0).Split(":")
            If newDatesDataList.Length = 3 Then
                NewdateFrom = CInt(newDatesDataList(0))
                NewDateTo = CInt(newDatesDataList(1))
                ' An empty percent counts as 100, both here and for the old ranges below.
                If newDatesDataList(2) = "" Then newDatesDataList(2) = "100"
                NewDateProcent = CInt(newDatesDataList(2))
            End If
        End If

        For loop1 As Integer = 1 To allOldKompDates.Length - 1 ' Gemmer kun aktuel kompetence data
            If allOldKompDates(loop1).Trim() <> "" Then
                Dim thisKompdateArr() As String = allOldKompDates(loop1).Split(":")
                Dim thisKompdateFrom As Integer = CInt(thisKompdateArr(0))
                Dim thisKompDateTo As Integer = CInt(thisKompdateArr(1))
                If thisKompdateArr(2) = "" Then thisKompdateArr(2) = "100"
                Dim thisKomProcent As Integer = CInt(thisKompdateArr(2))

                Dim thisKompDateTo2 As Integer = thisKompDateTo
                ' Blanking both dates drops this range when the entry is rebuilt.
                If thisKompdateFrom >= datotodate(FindFirstDateInWeek(Now)) Then
                    thisKompdateArr(0) = ""
                    thisKompdateArr(1) = ""
                End If
                Dim FindLast As String = datotodate(FindFirstDateInWeek(Now).AddDays(-1))
                If thisKompdateFrom < datotodate(FindFirstDateInWeek(Now).AddDays(-1)) Then '' Begge datoer før nu
                    If thisKompDateTo2 >= datotodate(FindFirstDateInWeek(Now).AddDays(-1)) Then
                        ' Example: an old range A:Z at 100 percent, where A is before the day
                        ' before this week's start and Z is on or after it. With a new range
                        ' starting at this week's start, also at 100 percent, the old range is
                        ' extended to A:30000101:100 and the new one is consumed. With a different
                        ' percent, or a new start in another week, the old range is cut to end on
                        ' the day before this week's start, and the new range is added separately.
                        If NewdateFrom = datotodate(FindFirstDateInWeek(Now)) AndAlso CDbl(thisKompdateArr(2)) = NewDateProcent Then
                            thisKompdateArr(1) = NewDateTo
                            thisKompdateArr(2) = NewDateProcent
                            If thisKompdateArr(0) = "" Then thisKompdateArr(0) = NewdateFrom
                            newDateList(0) = ""
                        Else
                            thisKompdateArr(1) = datotodate(FindFirstDateInWeek(Now).AddDays(-1))
                        End If


                    End If
                End If

                ' Two-part and one-part ranges are copied through with as many parts as they had.
                If thisKompdateArr.Length = 3 AndAlso thisKompdateArr(0) <> "" AndAlso thisKompdateArr(1) <> "" Then StartData &= thisKompdateArr(0) & ":" & thisKompdateArr(1) & ":" & thisKompdateArr(2) & ","
                If thisKompdateArr.Length = 2 AndAlso thisKompdateArr(0) <> "" AndAlso thisKompdateArr(1) <> "" Then StartData &= thisKompdateArr(0) & ":" & thisKompdateArr(1) & ","
                If thisKompdateArr.Length = 1 AndAlso thisKompdateArr(0) <> "" Then StartData &= thisKompdateArr(0) & ","
            End If
        Next

        If newDateList.Length > 0 Then
            For loop1 As Integer = 0 To newDateList.Length - 1 'Gemmer ny data
                If newDateList(loop1) <> "" Then
                    Dim newDateNpartList() As String = newDateList(loop1).Split(":")
                    Dim newDateNFrom As Integer = CInt(newDateNpartList(0))
                    Dim newDateNTo As Integer = CInt(newDateNpartList(1))
                    StartData &= newDateNpartList(0) & ":" & newDateNpartList(1) & ":" & newDateNpartList(2) & ","
                End If
            Next
        End If
        ' Fewer than two comma parts means only the "plan:nr" header is left. The result is then
        ' "", and the caller appends nothing for this number.
        If StartData.Trim(",").Split(",").Length < 2 Then
            StartData = ""
        Else
            StartData = "-" & StartData.Trim(",") & "-"
        End If
        Return StartData
    End Function

End Module
