' Holds date-driven working-time checks and the assembly of one person's day codes, with all data
' passed as delimited strings or string arrays. One routine walks a date range and turns reduced
' free days into real free days when too many days pass without one, changing both pipe-delimited
' lists through ByRef. Two routines keep a compacted array of date strings: they purge dates that
' are too old, then either store the new date or refuse it. The code builder splits a wish string
' into cards and orders each code before or after those already collected, by comparing four-digit
' numeric fields through SortCodesWish.
Partial Public Class ArbejdsTidsRegler
    ''' <summary>
    ''' Scans Datostart through Datostart plus AntalDageRegneUd.Days, comparing dates as their
    ''' default string form against pipe-delimited lists. TjkFerieCounter counts days since the last
    ''' date found in fri_dogn, and once it exceeds P12 that span is searched for dates in
    ''' NedsatFriDøgn.
    ''' </summary>
    Private Sub CheckNedsatFridøgn(ByRef fri_dogn As String, ByRef NedsatFriDøgn As String, ByRef NedsatTil8Timer As String, AntalDageRegneUd As TimeSpan, Datostart As Date, P12 As Integer)
        Dim i As Integer
        Dim Ferietal As Integer = 0
        Dim FerieCounter As Integer = 0
        Dim TjkFerieCounter = 0

        For i = 0 To AntalDageRegneUd.Days
            Dim tmpdatostr As String
            tmpdatostr = Datostart.AddDays(i)
            ' The surrounding pipes make this a whole-date match, so fri_dogn is expected to begin
            ' and end with "|".
            If InStr(fri_dogn, "|" & tmpdatostr & "|") > 0 Then
                TjkFerieCounter = 0
                FerieCounter += 1
                If FerieCounter = 1 Then Ferietal = i
                ' A second hit rewinds i to the earlier free day, so the days after it are
                ' rescanned and this hit is then recorded as Ferietal. Ferietal therefore ends as
                ' the latest free day: with free days at 3 and 10, i returns to 3 at day 10, days
                ' 4 to 9 are recounted and 10 becomes Ferietal.
                If FerieCounter = 2 Then
                    i = Ferietal : FerieCounter = 0
                End If
            Else
                TjkFerieCounter += 1
            End If
            ' With P12 = 6, a last free day at i = 2 and days 3 to 9 not free, the counter reaches
            ' 7 at i = 9 and days 9 down to 2 are searched. If no free day has been seen, Ferietal
            ' is 0 and the search reaches back to Datostart.
            If TjkFerieCounter > P12 Then
                Dim tmpferie As Integer
                tmpferie = Ferietal + 1
                Datostart.AddDays(Ferietal)
                Dim Afsluttal As Integer = i
                Datostart.AddDays(i)
                Dim holdeslut As Boolean = False
                ' Walking backward means the latest reduced free day in the span is found first.
                For j = Afsluttal To Ferietal Step -1
                    Dim tmpdatostr2 As String
                    tmpdatostr2 = Datostart.AddDays(j)
                    ' Plain substring test with no delimiters, unlike the fri_dogn lookup.
                    If InStr(NedsatFriDøgn, tmpdatostr2) > 0 Then
                        ' The first hit is appended to fri_dogn with a trailing pipe and removed
                        ' from NedsatFriDøgn. The outer scan and counter then restart from it,
                        ' because Next moves i to the following day. Earlier hits in the same span
                        ' are only removed.
                        If Not holdeslut Then
                            i = j
                            Ferietal = j
                            TjkFerieCounter = 0
                            holdeslut = True
                            fri_dogn = fri_dogn & tmpdatostr2 & "|"
                            NedsatFriDøgn = NedsatFriDøgn.Replace(tmpdatostr2, "")
                        Else
                            NedsatFriDøgn = NedsatFriDøgn.Replace(tmpdatostr2, "")
                        End If
                    End If
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Function to check for 8-11 timers regel
    ''' </summary>
    Public Function I8_11timer(ByRef Under11timer() As String, ByVal Dat As Date, ByVal AntalGangeNedTil8timer As Integer, ByVal KigAntalDageMed8TimerRegel As Integer, ByVal MindstAntalDognNedTil8timer As Integer)
        ' Clears each entry that lies KigAntalDageMed8TimerRegel or more days before Dat and
        ' shifts later entries down one slot. Decrementing i rechecks the entry just moved into
        ' slot i.
        For i = 0 To AntalGangeNedTil8timer - 1

            If Under11timer(i) <> "" Then
                Dim DageForskel As TimeSpan
                DageForskel = Dat.Subtract(DatoHelper.datetodato(Under11timer(i), ""))
                If DageForskel.Days >= KigAntalDageMed8TimerRegel Then
                    Under11timer(i) = ""
                    For j = i + 1 To AntalGangeNedTil8timer - 1
                        Under11timer(j - 1) = Under11timer(j)
                        Under11timer(j) = ""
                    Next
                    i = i - 1
                End If
            End If

        Next
        ' Stores Dat in the first empty slot and returns True. The exception is when the entry
        ' before that slot is at most MindstAntalDognNedTil8timer days before Dat: with that value
        ' at 2 and the last entry 2 days back, nothing is stored. It also returns False when all
        ' AntalGangeNedTil8timer slots are full.
        Dim SkalDerSkrives11timer As Boolean = False
        Dim j1 As Integer
        For j1 = 0 To AntalGangeNedTil8timer - 1
            If Under11timer(j1) = "" Then
                Dim tmpdageForskel0 As New TimeSpan
                If j1 > 0 Then
                    tmpdageForskel0 = Dat.Subtract(DatoHelper.datetodato(Under11timer(j1 - 1), ""))
                End If

                ' Slot 0 has no predecessor, so an empty array always accepts Dat.
                If j1 > 0 AndAlso tmpdageForskel0.Days <= MindstAntalDognNedTil8timer Then
                    Exit For
                End If
                Under11timer(j1) = DatoHelper.datotodate(Dat)
                SkalDerSkrives11timer = True
                Exit For
            End If
        Next
        Return SkalDerSkrives11timer
    End Function

    ''' <summary>
    ''' Works on a fixed 11 slots, indices 0 to 10, and date strings are converted implicitly.
    ''' AntalGangeNedTil8timer only decides the result: an empty string when Dat is stored within
    ''' that count, otherwise the "/"-joined remaining dates.
    ''' </summary>
    Public Function I8_11timerV2(Lokalnogle As String, ByRef Under11timer() As String, ByVal Dat As Date, ByVal AntalGangeNedTil8timer As Integer, ByVal KigAntalDageMed8TimerRegel As Integer, ByVal MindstAntalDognNedTil8timer As Integer)
        Dim tmpsUnder11ToT As String
        ' For this one key the look-back window starts on the Monday after Dat minus
        ' KigAntalDageMed8TimerRegel, with Sunday mapped to 7 so Monday is 1. If 28 days back
        ' lands on a Wednesday (3), the window becomes 28 - (8 - 3) = 23 days, and Dat minus 23
        ' days is the following Monday.
        If Lokalnogle.ToLower.TrimEnd = "bitorrenix_046" Then
            Dim Dato11samal As Date
            Dato11samal = Dat.AddDays(-KigAntalDageMed8TimerRegel)
            Dim itdayOfWeek As Integer
            itdayOfWeek = Dato11samal.DayOfWeek
            If itdayOfWeek = 0 Then itdayOfWeek = 7
            KigAntalDageMed8TimerRegel = KigAntalDageMed8TimerRegel - (8 - itdayOfWeek)

        End If

        ' Start of the (possibly shortened) window, used by the final pruning loop.
        Dim dato11 As Date = Dat.AddDays(-KigAntalDageMed8TimerRegel)  ' dat. - 11 timer regel


        ' Same purge and compaction as I8_11timer, over all 11 slots.
        For i = 0 To 10

            If Under11timer(i) <> "" Then
                Dim DageForskel As TimeSpan
                DageForskel = Dat.Subtract(Under11timer(i))
                If DageForskel.Days >= KigAntalDageMed8TimerRegel Then
                    Under11timer(i) = ""

                    For j = i + 1 To 10
                        Under11timer(j - 1) = Under11timer(j)
                        Under11timer(j) = ""
                    Next
                    i = i - 1
                End If
            End If

        Next
        ' Snapshot of the kept dates before Dat is considered. It is returned unchanged when Dat
        ' is refused, stored past the allowed count, or finds no free slot.
        tmpsUnder11ToT = ""
        For i1 = 0 To 10
            If Not Under11timer(i1) Is Nothing AndAlso Under11timer(i1) <> "" Then tmpsUnder11ToT = tmpsUnder11ToT & Under11timer(i1) & "/"
        Next
        tmpsUnder11ToT = tmpsUnder11ToT.Trim("/")

        Dim j1 As Integer
        For j1 = 0 To 10
            ' In VB, Nothing compares equal to "", so either test detects an unused slot.
            If Under11timer(j1) = "" OrElse Under11timer(j1) Is Nothing Then
                Dim tmpdageForskel0 As New TimeSpan
                If j1 > 0 Then
                    tmpdageForskel0 = Dat.Subtract(Under11timer(j1 - 1))
                End If

                If j1 > 0 AndAlso tmpdageForskel0.Days <= MindstAntalDognNedTil8timer Then
                    Exit For
                End If
                Under11timer(j1) = Dat
                ' Dat is stored even past AntalGangeNedTil8timer, but the snapshot without Dat is
                ' then returned. With a count of 3 and slots 0 to 2 filled, Dat goes to slot 3 and
                ' the three older dates come back. Only a store within the count clears the
                ' result.
                If j1 >= AntalGangeNedTil8timer Then
                    Exit For
                End If
                tmpsUnder11ToT = ""
                Exit For
            End If
        Next
        ' Drops entries older than dato11 from both the array and the result when the next entry
        ' is more than one day later. An old entry followed by one at most a day later is kept.
        For i1 = 0 To 10
            If Under11timer(i1) <> "" Then
                Dim u11 As Date = Under11timer(i1)

                If Not Under11timer(i1 + 1) Is Nothing AndAlso Under11timer(i1 + 1) <> "" AndAlso u11 < dato11 AndAlso CDate(Under11timer(i1 + 1)) > u11.AddDays(1) Then
                    ' Removing the date text can leave a doubled or edge slash, hence the Replace
                    ' and Trim.
                    tmpsUnder11ToT = tmpsUnder11ToT.Replace(Under11timer(i1), "").Replace("//", "/").Trim("/")
                    Under11timer(i1) = ""  ' hvis 11 timers dato er mindre en 11 timers datoen framme.

                    For j1 = i1 + 1 To 10
                        Under11timer(j1 - 1) = Under11timer(j1)
                        Under11timer(j1) = ""
                    Next j1
                End If
            End If
        Next i1

        Return tmpsUnder11ToT
    End Function

    ''' <summary>
    ''' Returns True when any row of the Accept table has a Fejl value equal to FejlText once both
    ''' are trimmed and stripped of spaces, asterisks and hyphens, so "E 12-*" matches "E12".
    ''' Returns False when the dataset or table is missing or no row matches.
    ''' </summary>
    Public Function FejlAcceptCheck(AcceptDataset As DataSet, FejlText As String) As Boolean
        Dim returnvalue As Boolean = False
        If AcceptDataset Is Nothing OrElse AcceptDataset.Tables("Accept") Is Nothing Then
            Return returnvalue
        End If
        Dim I As Integer
        For I = 0 To AcceptDataset.Tables("Accept").Rows.Count - 1
            If AcceptDataset.Tables("Accept").Rows(I).Item("Fejl").ToString.Trim.Replace(" ", "").Replace("*", "").Replace("-", "") = FejlText.Trim.Replace(" ", "").Replace("*", "").Replace("-", "") Then
                Return True
            End If

        Next
        Return returnvalue
    End Function

    ''' <summary>
    ''' AllCodes is a comma list of entries, each an id, Chr(255), then Chr(254)-separated cards.
    ''' The result is the collected pipe-separated code triples, Chr(252), then the distinct leading
    ''' fields joined by pipes. When nothing was collected the result is "||/" with an empty second
    ''' part.
    ''' </summary>
    Public Shared Function FindCodesForPerson2FromWishPlan(Id1 As String, Dag As Date, AllCodes As String, FunktionValue(,) As String, PlanAnsat As String, Plannr As String)
        Dim TmpstoreKode As String = ""
        Dim SumTmpKode_MonToSun As String = "|"
        AllCodes = AllCodes.Replace(",,", ",")
        Dim AllsplitCodes As String() = AllCodes.Split(",")
        For i = 0 To AllsplitCodes.Length - 1
            Dim tmpsplitCode As String = ""
            ' The id is the text before the first Chr(255); an entry without one gets an empty id.
            If AllsplitCodes(i).IndexOf(Chr(255)) > -1 Then tmpsplitCode = AllsplitCodes(i).Substring(0, AllsplitCodes(i).IndexOf(Chr(255)))
            AllsplitCodes(i) = AllsplitCodes(i).Trim(Chr(254))
            If tmpsplitCode = Id1 Then
                Dim CodeWish As String = AllsplitCodes(i).Substring(AllsplitCodes(i).IndexOf(Chr(255)) + 1, AllsplitCodes(i).Length - 1 - AllsplitCodes(i).IndexOf(Chr(255)))
                Dim SplityCard() As String = CodeWish.Trim("|").Split(Chr(254))
                For y = 0 To SplityCard.Length - 1
                    ' "-1" marks an empty card.
                    If SplityCard(y) = "-1" Then
                        SplityCard(y) = ""
                    End If
                    ' A numeric card is a code number resolved for this weekday and date; any
                    ' other non-empty card is read as a literal pipe list.
                    If IsNumeric(SplityCard(y)) Then
                        Dim tmpcards As String = Plan_Wish_Module.GetStandardCodeFromFunk2(CInt(SplityCard(y)), Dag.DayOfWeek, FunktionValue, DatoHelper.datotodate(Dag), PlanAnsat, Plannr)
                        If tmpcards <> "" Then
                            Dim tmpstarttimeMinusMon As Integer = 0
                            Dim tmpendTimeMinusMon As Integer = 0
                            Dim tmpCodeParts As String() = tmpcards.Split("|")
                            If tmpCodeParts.Length >= 4 Then
                                ' Results with fewer than four fields or a fourth field of "001"
                                ' add nothing to TmpstoreKode. Their leading field still enters
                                ' the summary, and since both order values stay 0 it is appended.
                                If tmpCodeParts(3) <> "001" Then
                                    ' Drops the leading card number and its pipe, which assumes
                                    ' the lookup result starts with that number.
                                    Dim tmpcards1 As String = tmpcards.Substring(SplityCard(y).Length + 1, tmpcards.Length - SplityCard(y).Length - 1)

                                    Dim sorttmpCards() As String = SortCodesWish(TmpstoreKode, tmpCodeParts).split("|")

                                    tmpstarttimeMinusMon = CInt(sorttmpCards(0))
                                    tmpendTimeMinusMon = CInt(sorttmpCards(1))
                                    ' Stored codes starting at 0800 and a new code at 0600 give
                                    ' 600 < 800, so the new code is prepended; otherwise it is
                                    ' appended.
                                    If tmpendTimeMinusMon >= tmpstarttimeMinusMon Then
                                        If TmpstoreKode <> "" Then
                                            TmpstoreKode = TmpstoreKode & "|"
                                        End If
                                        TmpstoreKode = TmpstoreKode & tmpcards1
                                    Else
                                        TmpstoreKode = tmpcards1 & "|" & TmpstoreKode
                                    End If

                                End If
                            End If
                            Dim sumTMPstring As String = tmpcards.Substring(0, tmpcards.IndexOf("|")) & "|"
                            ' Pipes on both sides prevent partial matches, so each leading field
                            ' is listed once, placed by the same before/after decision.
                            If InStr(SumTmpKode_MonToSun, "|" & sumTMPstring & "|") = 0 Then
                                If tmpendTimeMinusMon >= tmpstarttimeMinusMon Then
                                    SumTmpKode_MonToSun = SumTmpKode_MonToSun & sumTMPstring
                                Else
                                    SumTmpKode_MonToSun = "|" & sumTMPstring & SumTmpKode_MonToSun.TrimStart("|")
                                End If
                            End If
                        End If
                    Else
                        If SplityCard(y) <> "" Then
                            Dim tmpCodeParts As String() = SplityCard(y).Split("|")
                            Dim tmpstarttimeMon As Integer = 0
                            Dim tmpendTimeMon As Integer = 0
                            Dim sorttmpCards() As String = SortCodesWish(TmpstoreKode, tmpCodeParts).split("|")
                            tmpstarttimeMon = CInt(sorttmpCards(0))
                            tmpendTimeMon = CInt(sorttmpCards(1))
                            Dim tmpIndsat As Integer = 0
                            ' Triples sit at fields 1-3, 4-6 and so on after the leading field.
                            For j2 = 3 To tmpCodeParts.Length - 1 Step 3
                                If tmpCodeParts(j2) <> "001" Then
                                    If tmpendTimeMon >= tmpstarttimeMon Then
                                        If TmpstoreKode <> "" Then
                                            TmpstoreKode = TmpstoreKode & "|"
                                        End If
                                        TmpstoreKode = TmpstoreKode & tmpCodeParts(j2 - 2) & "|" & tmpCodeParts(j2 - 1) & "|" & tmpCodeParts(j2)
                                    Else
                                        Dim tmpTriple As String = tmpCodeParts(j2 - 2) & "|" & tmpCodeParts(j2 - 1) & "|" & tmpCodeParts(j2)
                                        ' tmpIndsat marks the end of what this card already put at
                                        ' the front. Later earlier-starting triples of the same
                                        ' card follow it, giving "A|B|old" rather than "B|A|old".
                                        If tmpIndsat > 0 Then
                                            TmpstoreKode = TmpstoreKode.Insert(tmpIndsat, "|" & tmpTriple)
                                            tmpIndsat += tmpTriple.Length + 1
                                        Else
                                            If TmpstoreKode <> "" Then
                                                TmpstoreKode = "|" & TmpstoreKode
                                            End If
                                            TmpstoreKode = tmpTriple & TmpstoreKode
                                            tmpIndsat = tmpTriple.Length
                                        End If
                                    End If

                                End If
                            Next
                            Dim sumTMPstring As String = SplityCard(y).Substring(0, SplityCard(y).IndexOf("|")) & "|"
                            If InStr(SumTmpKode_MonToSun, "|" & sumTMPstring & "|") = 0 Then
                                If tmpendTimeMon >= tmpstarttimeMon Then
                                    SumTmpKode_MonToSun = SumTmpKode_MonToSun & sumTMPstring
                                Else
                                    SumTmpKode_MonToSun = "|" & sumTMPstring & SumTmpKode_MonToSun.TrimStart("|")
                                End If
                            End If
                        Else
                            ' A trailing empty card with nothing collected yields the "||/"
                            ' marker.
                            If TmpstoreKode = "" AndAlso y = SplityCard.Length - 1 Then
                                TmpstoreKode = "||/"
                            End If
                        End If
                    End If
                Next
                ' Only the first entry whose id matches Id1 is used.
                Exit For
            End If
        Next
        If TmpstoreKode = "" Then
            TmpstoreKode = "||/"
            SumTmpKode_MonToSun = ""
        End If
        Return TmpstoreKode & Chr(252) & SumTmpKode_MonToSun.Trim("|")

    End Function
    ''' <summary>
    ''' Returns "start|end". Start is the first four-digit numeric field at positions 0, 3, 6… of
    ''' DaysCodes; end is the first such field at positions 1, 4, 7… of SplitCodes. Both are 0 when
    ''' DaysCodes is empty, so the first code is appended. If SplitCodes has no such field while
    ''' start is set, end stays 0 and the code is placed first.
    ''' </summary>
    Private Shared Function SortCodesWish(DaysCodes As String, SplitCodes As String())
        Dim tmpstarttimeMon As Integer = 0
        Dim tmpendTimeMon As Integer = 0
        If DaysCodes <> "" Then
            Dim tmpcodes() As String = DaysCodes.Split("|")
            For jjj = 0 To tmpcodes.Length - 1 Step 3
                If IsNumeric(tmpcodes(jjj)) Then
                    If tmpcodes(jjj).Length = 4 Then
                        tmpstarttimeMon = CInt(tmpcodes(jjj))
                        Exit For
                    End If
                End If
            Next
            For j1 = 1 To SplitCodes.Length - 1 Step 3
                If IsNumeric(SplitCodes(j1)) Then
                    If SplitCodes(j1).Length = 4 Then
                        tmpendTimeMon = CInt(SplitCodes(j1))
                        Exit For
                    End If
                End If
            Next
        End If
        Return tmpstarttimeMon & "|" & tmpendTimeMon
    End Function
End Class
