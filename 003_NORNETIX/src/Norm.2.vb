' Gathers norm codes from the shared MTT code table and works out, for one employee and one date,
' the period data that norm-hour calculation depends on. FindNormCodes scans the code table and
' appends the qualifying codes to the nkoder, AfspOptjen and AlmTj strings and to Norm_koder_V2.
' GetPeriodeData treats its ByRef arguments as a cache shared across calls. When the date reaches
' Normtimer_frem_til_dato it refills the employee fraction, holiday handling, agreement numbers,
' time-off list and salary-sort rows with their index. It then moves Normtimer_frem_til_dato to
' the nearest date where any of these changes. Dates are yyyymmdd integers, as the 19000101 to
' 30000101 span built in GetPeriodeData shows.
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Data.SqlClient



Partial Public Class Norm


  ''' <summary>
  ''' A code is kept when column 7 holds something other than empty or "0", when column 15 is
  ''' non-empty, or when the code is AFUB. Koder_antal is raised before each write, so Norm_koder_V2
  ''' fills from one past the count held on entry.
  ''' </summary>
  Private Sub FindNormCodes()
    ' The marker goes in first, so the codes added here follow it, each ending in a dash, e.g.
    ' "!xxx!-A-B-".
    nkoder += "!xxx!-"

    For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
      If (ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0") OrElse
         ParameterMttKoder_Helligdage.MTTKoder(i, 15) <> "" OrElse
         (ParameterMttKoder_Helligdage.MTTKoder(i, 1) = "AFUB") Then


        nkoder += ParameterMttKoder_Helligdage.MTTKoder(i, 1) & "-"
        ' Only the literal "True" in column 15 puts a code into AfspOptjen; any other non-empty
        ' value still keeps the code but leaves it out of that list.
        If ParameterMttKoder_Helligdage.MTTKoder(i, 15) = "True" Then
          AfspOptjen += ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
        End If
        ' Codes whose column 4 is "0" go into the comma-terminated AlmTj list.
        If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = "0" Then
          AlmTj += ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
        End If
        Koder_antal += 1

        Norm_koder_V2(Koder_antal).Code = ParameterMttKoder_Helligdage.MTTKoder(i, 1)
        ' An empty column 7 gives 0, which covers AFUB and codes kept for column 15 alone; any
        ' other text goes through CDec, so a non-numeric value throws here.
        Norm_koder_V2(Koder_antal).Dec = If(ParameterMttKoder_Helligdage.MTTKoder(i, 7) = "", 0D, CDec(ParameterMttKoder_Helligdage.MTTKoder(i, 7)))
        Norm_koder_V2(Koder_antal).Overenskomst = ParameterMttKoder_Helligdage.MTTKoder(i, 12)
        Norm_koder_V2(Koder_antal).AfdelingPlan = ParameterMttKoder_Helligdage.MTTKoder(i, 13)
        Norm_koder_V2(Koder_antal).RoundUp = ParameterMttKoder_Helligdage.MTTKoder(i, 14)
        Norm_koder_V2(Koder_antal).Afspadsering = ParameterMttKoder_Helligdage.MTTKoder(i, 15)
        Norm_koder_V2(Koder_antal).Udbetaling = ParameterMttKoder_Helligdage.MTTKoder(i, 19)
        Norm_koder_V2(Koder_antal).MinHour = ParameterMttKoder_Helligdage.MTTKoder(i, 16)
        Norm_koder_V2(Koder_antal).Multiply = ParameterMttKoder_Helligdage.MTTKoder(i, 17)
        Norm_koder_V2(Koder_antal).Acount = ParameterMttKoder_Helligdage.MTTKoder(i, 18)
        Norm_koder_V2(Koder_antal).ExcludeMinutes = ParameterMttKoder_Helligdage.MTTKoder(i, 20)

      End If

      If ParameterMttKoder_Helligdage.MTTKoder(i, 7) = "" OrElse ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" Then
        If ParameterMttKoder_Helligdage.MTTKoder(i, 15) <> "" Then
        End If
      End If
    Next
  End Sub

  ''' <summary>The PlanAnsat row ("plan|from|to|...") of this plan that covers Dato, or the first row when none does.</summary>
  Private Shared Function PlanAnsatRowAt(PlanAnsat As String, Plannr As String, Dato As Integer) As String
    ' Dates are compared with the text fields by late-bound numeric conversion, and rows with
    ' fewer than three fields are skipped. The fallback is the first comma-separated row, which is
    ' empty when PlanAnsat is empty or holds only commas.
    For Each planRow As String In PlanAnsat.Split(",")
      Dim rowParts() As String = planRow.Split("|")
      If rowParts.Length >= 3 AndAlso rowParts(0) = Plannr AndAlso Dato >= rowParts(1) AndAlso Dato <= rowParts(2) Then Return planRow
    Next
    Return PlanAnsat.Trim(",").Split(",")(0)
  End Function

  ''' <summary>
  ''' Only SingleUser.PlanAnsat is rebuilt on every call. The other outputs change only when D7 has
  ''' reached Normtimer_frem_til_dato, and they are then taken from each PlanAnsat row of Plannr
  ''' that covers D7. A later matching row overwrites an earlier one.
  ''' </summary>
  Public Shared Sub GetPeriodeData(Dat As Integer, SingleUser As SingleUser, IkkeHelligdageFraPlan As String, ByRef Normtimer_frem_til_dato As Integer, ByRef Normtimer_ansat As Decimal, ByRef NedskrivHelligdage As Integer,
                                   ByRef Overenskomst As Integer, ByRef OverenskomstHelligdage As Integer, ByRef IkkeHelligdageForOverenskomst As String, ByRef List As Object, AfspLocal As String, ByRef OverenskomstSD As String, ByRef SallarySort() As DataRow, Plannr As String,
                                   ByRef sallaryIndex As Dictionary(Of String, List(Of Data.DataRow)), Optional AutoPlanner As Boolean = False)

    Dim Ngt() As String
    Dim Ngt_SD() As String

    DatoHelper.datetodato(CStr(Dat), "")

    Dim D7 As Integer
    D7 = Dat

    If SingleUser.PlanAnsatSD = "" Then
    End If

    If SingleUser.FromDepNormP <> "" Then
      ' The covering row needs at least nine fields. Its fields 4 to 8 are copied into a row
      ' spanning 19000101 to 30000101, so the rebuilt PlanAnsat applies those settings to every
      ' date.
      Dim ngtparts() As String = PlanAnsatRowAt(SingleUser.PlanAnsat.ToString, Plannr, D7).Split("|")
      SingleUser.PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, Plannr & "|" & 19000101 & "|" & 30000101 & "|0|" & ngtparts(4) & "|" & ngtparts(5) & "|" & ngtparts(6) & "|" & ngtparts(7) & "|" & ngtparts(8) & "|M", SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)
    Else
      SingleUser.PlanAnsat = Plan_funk.GetPlanAnsatFromPlanAnsatSD_Plustid(Plannr, SingleUser.PlanAnsat.ToString, SingleUser.PlanAnsatSD.ToString, SingleUser.TopInst.ToString, SingleUser.Inst.ToString, SingleUser.AfsCode.ToString, SingleUser.Plustid.ToString)
    End If


    Ngt = SingleUser.PlanAnsat.Split(",")
    Ngt_SD = SingleUser.PlanAnsatSD.Trim(",").Split(",")

    ' Normtimer_frem_til_dato is the last date the cached outputs hold for. Normtimer_ansat is
    ' reset first, so a date with no matching row leaves it at 0 and leaves the boundary
    ' unchanged, which makes the next call recompute again.
    If D7 >= Normtimer_frem_til_dato Then
      Normtimer_ansat = 0
      For r1 = 0 To Ngt.Count - 1
        If Ngt(r1) <> "" Then
          Dim ngtparts() As String = Ngt(r1).Split("|")
          If ngtparts(0) = Plannr AndAlso D7 >= ngtparts(1) AndAlso D7 <= ngtparts(2) Then
            ' The boundary starts at the row's end date, and the steps below can only lower it,
            ' toward the dates where agreement entries, time-off entries or SD rows start or end.
            Normtimer_frem_til_dato = CInt(ngtparts(2))

            ' With FromDepNormP set, the fraction is fixed at 1. Otherwise field 5 is used with
            ' its dot turned into a comma, so the implicit Decimal conversion, which follows the
            ' current culture, reads "0.75" as 0.75 where the comma is the decimal separator.
            If ngtparts.Count >= 6 AndAlso SingleUser.FromDepNormP = "" Then
              Normtimer_ansat = ngtparts(5).Replace(".", ",")
            Else
              Normtimer_ansat = 1
            End If

            If ngtparts.Count >= 7 AndAlso ngtparts(6) <> "" Then
              NedskrivHelligdage = ngtparts(6)
            Else
              NedskrivHelligdage = 0
            End If


            ' The returned string is "|"-separated. Fields 3, 4, 5 and 9 give agreement values
            ' directly, and field 7 holds the "#"-separated time-off entries read below.
            Dim NormOvenskomst_parts() As String = Plan_Wish_Module.FindNorm_Overenskomst(Plannr, SingleUser.PlanAnsat, CStr(D7), False, IkkeHelligdageFraPlan, OverenskomstModule.Overenskomst, OverenskomstModule.OverenskomstRegler, SingleUser).ToString.Split("|")

            Overenskomst = CInt(NormOvenskomst_parts(3))
            OverenskomstHelligdage = CInt(NormOvenskomst_parts(4))
            IkkeHelligdageForOverenskomst = NormOvenskomst_parts(5)
            OverenskomstSD = NormOvenskomst_parts(9)



            Dim AfspParts() As String = AfspLocal.Split("#")
            Dim AfspLocal2 As String = ""
            Dim Afsplocal_Org As String = ""
            ' Each entry reads "key:mode:from:to¤text", with mode T or P. A start after D7 pulls
            ' the boundary in. An entry covering D7 also caps the boundary at its end and is kept
            ' as "header¤text#". An entry without "¤" or four header fields throws.
            Dim TempUDVidereTilTextArray() As String = NormOvenskomst_parts(7).Split("#")

            For i2 = 0 To TempUDVidereTilTextArray.Length - 1
              Dim tempstring3() As String = TempUDVidereTilTextArray(i2).Split("¤")

              If TempUDVidereTilTextArray(i2) = "" Then
              Else
                Dim tempstring5() As String = tempstring3(0).Split(":")

                If CDbl(tempstring5(2)) < Normtimer_frem_til_dato AndAlso CDbl(tempstring5(2)) > D7 Then
                  Normtimer_frem_til_dato = CInt(tempstring5(2))
                End If
                If D7 >= CInt(tempstring5(2)) AndAlso D7 <= CInt(tempstring5(3)) Then
                  If CDbl(tempstring5(3)) < Normtimer_frem_til_dato Then
                    Normtimer_frem_til_dato = CInt(tempstring5(3))
                  End If
                  AfspLocal2 += tempstring3(0) & "¤" & tempstring3(1) & "#"
                End If
              End If
            Next


            Afsplocal_Org = AfspLocal2
            ' AfspLocal entries read plan:agreement:key:mode:from:to. A matching entry (same plan,
            ' agreement equal to Overenskomst, D7 within from..to) switches its key's mode in the
            ' kept entries, e.g. "K:T:…¤x#" becomes "K:P:…¤x#" for mode P. Every entry's dates
            ' narrow the boundary, matching or not.
            For i2 = 0 To AfspParts.Length - 1
              Dim Tempstring() As String = AfspParts(i2).Split(":")
              If AfspParts(i2) = "" Then

              Else
                If CDbl(Tempstring(4)) < Normtimer_frem_til_dato AndAlso CDbl(Tempstring(4)) > D7 Then
                  Normtimer_frem_til_dato = CInt(Tempstring(4))
                End If
                If CDbl(Tempstring(5)) < Normtimer_frem_til_dato Then
                  Normtimer_frem_til_dato = CInt(Tempstring(5))
                End If


                If Tempstring(0) = Plannr AndAlso Overenskomst = CDbl(Tempstring(1)) AndAlso D7 >= CInt(Tempstring(4)) AndAlso D7 <= CInt(Tempstring(5)) Then

                  If InStr(Afsplocal_Org, Tempstring(2) & ":T:") > 0 AndAlso Tempstring(3) = "P" Then        'Vi ændre til at overholde tilflytning
                    Afsplocal_Org = Afsplocal_Org.Replace(Tempstring(2) & ":T:", Tempstring(2) & ":" & Tempstring(3) & ":")
                  End If

                  If InStr(Afsplocal_Org, Tempstring(2) & ":P:") > 0 AndAlso Tempstring(3) = "T" Then        'Vi ændre til at overholde tilflytning
                    Afsplocal_Org = Afsplocal_Org.Replace(Tempstring(2) & ":P:", Tempstring(2) & ":" & Tempstring(3) & ":")
                  End If


                End If

              End If
            Next

            ' List is late-bound, so any object with Clear and Add will do. It ends up holding
            ' "text*key" for each kept entry still in mode T, e.g. "x*K".
            List.clear()

            Dim Tempstring2() As String = Afsplocal_Org.Trim("#").Split("#")

            For i3 = 0 To Tempstring2.Length - 1

              Dim Tempstring3() As String = Tempstring2(i3).Split("¤")
              If InStr(Tempstring2(i3), ":T:") > 0 Then
                Dim Tempstring5() As String = Tempstring3(0).Split(":")
                List.Add(Tempstring3(1) & "*" & Tempstring5(0))

              End If
            Next


            ' PlanAnsatSD rows read from|to|…|norm|agreement and override the plan's values when
            ' they cover D7, with a later covering row winning. The norm field needs at least five
            ' characters and gets a comma after its first digit, so "13750" gives 1.375.
            For r2 = 0 To Ngt_SD.Length - 1
              If Ngt_SD(r2) <> "" Then
                Dim sdParts() As String = Ngt_SD(r2).Split("|")
                If D7 >= sdParts(0) AndAlso D7 <= sdParts(1) Then
                  OverenskomstSD = sdParts(4)
                  Normtimer_ansat = sdParts(3).Substring(0, 1) & "," & sdParts(3).Substring(1, 4)
                  If sdParts(1) < Normtimer_frem_til_dato Then
                    Normtimer_frem_til_dato = CInt(sdParts(1))
                  End If
                End If
              End If

            Next


            ' Under MTTKoder2_V3, or for the auto planner, an SD agreement of "0" is replaced by a
            ' fixed value chosen by Overenskomst, and for agreements 3 and 7 also by
            ' NedskrivHelligdage. Every branch tests for "0", so at most one of them applies.
            If ParameterGrouddata.MTT_Koder_Version = "MTTKoder2_V3" OrElse AutoPlanner Then

              If OverenskomstSD = "0" AndAlso Overenskomst = 3 AndAlso NedskrivHelligdage = 2 Then
                OverenskomstSD = "33217"
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 3 AndAlso NedskrivHelligdage = 1 Then
                OverenskomstSD = "33226"
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 1 Then
                OverenskomstSD = "33306"
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 2 Then
                OverenskomstSD = "33304"
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 7 AndAlso NedskrivHelligdage = 2 Then        'Vinderpension
                OverenskomstSD = "33321"
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 14 Then
                OverenskomstSD = "33223"    'DL
              End If
              If OverenskomstSD = "0" AndAlso Overenskomst = 15 Then
                OverenskomstSD = "33403"    'DL
              End If

            End If

            Dim ListTempstring As String = ""

            ' GetAgreementsIDs yields ";"-separated agreement IDs. When it returns empty, none of
            ' the salary-sort outputs are touched.
            ListTempstring = NormClassSD.GetAgreementsIDs(OverenskomstSD)

            If ListTempstring.ToString <> "" Then
              Dim Listtempstring_filter As String = ""
              Dim ListTempstringParts() As String = ListTempstring.Trim(";").Split(";")


              For i2 = 0 To ListTempstringParts.Length - 1


                If ListTempstringParts(i2) <> "" Then


                  If Listtempstring_filter <> "" Then
                    Listtempstring_filter += " or "
                  End If

                  ' DataTable expressions bind AND tighter than OR. Each ID therefore admits its
                  ' rows whose FACTORS contain "caf(0," or whose Postfix is not "¤2", and the
                  ' clauses for different IDs are joined with "or".
                  Listtempstring_filter += "AGREEMENTID = " & ListTempstringParts(i2) & " AND (FACTORS LIKE '%caf(0,%') or AGREEMENTID = " & ListTempstringParts(i2) & " and Postfix <> '¤2' "
                End If
              Next


              If ParameterGrouddata.Agreement_supl_def_Row.Length > 0 Then
                ' A supplementary definition whose AGREEMENTID matches one of the IDs adds a
                ' clause for that agreement's rows whose FACTORS contain "clf(SUPLLISTID,". The
                ' comparison of the Object with the string is late-bound.
                For i2 = 0 To ParameterGrouddata.Agreement_supl_def_Row.Length - 1
                  Dim AGREEMENTID As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("AGREEMENTID")
                  Dim SUPLLISTID As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("SUPLLISTID")
                  Dim FACTORS As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("FACTORS")
                  Dim VALIDITYSTART As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("VALIDITYSTART")
                  Dim VALIDITYEND As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("VALIDITYEND")
                  Dim PDCDELETED As Object = ParameterGrouddata.Agreement_supl_def_Row(i2)("PDCDELETED")
                  For i = 0 To ListTempstringParts.Length - 1

                    If ListTempstringParts(i) <> "" AndAlso AGREEMENTID = ListTempstringParts(i) Then
                      If Listtempstring_filter <> "" Then
                        Listtempstring_filter += " or "
                      End If
                      Listtempstring_filter += "AGREEMENTID = " & ListTempstringParts(i) & "  AND (FACTORS LIKE '%clf(" & SUPLLISTID & ",%') or AGREEMENTID = " & ListTempstringParts(i) & " and Postfix <> '¤2'"
                    End If
                  Next
                Next
              End If

              ' The filter depends only on OverenskomstSD and the shared supplementary rows, so
              ' results are cached per OverenskomstSD, and an empty key bypasses the cache. Rows
              ' come sorted by SALARYSORT, then by AGREEMENTID and POSTFIX descending, then by
              ' PREFIX.
              Dim cachedFilteredSallarySort As System.Data.DataRow()
              If String.IsNullOrEmpty(OverenskomstSD) Then
                cachedFilteredSallarySort = ParameterGrouddata.SallarySort.Tables(0).Select(Listtempstring_filter, " SALARYSORT, AGREEMENTID DESC, POSTFIX DESC, PREFIX")
              ElseIf Not SallarySortCache.TryGetValue(OverenskomstSD, cachedFilteredSallarySort) Then
                cachedFilteredSallarySort = ParameterGrouddata.SallarySort.Tables(0).Select(Listtempstring_filter, " SALARYSORT, AGREEMENTID DESC, POSTFIX DESC, PREFIX")
                SallarySortCache(OverenskomstSD) = cachedFilteredSallarySort
              End If

              ' An empty result leaves the caller's SallarySort unchanged. Otherwise the caller
              ' gets a shallow copy of the cached array, so replacing its elements does not alter
              ' the cache.
              If cachedFilteredSallarySort.Length > 0 Then
                SallarySort = CType(cachedFilteredSallarySort.Clone(), System.Data.DataRow())
              End If

              Dim filteredSallarySort = SallarySort

              ' Opret et lookup-table for SALARYSORT
              Dim tempsallaryIndex As New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)

              ' Rows are grouped by upper-cased SALARYSORT, keeping the sorted order within each
              ' group and skipping blank keys, and lookups ignore case. The grouping reads
              ' SallarySort even when the filter found nothing, so the index then reflects the
              ' earlier array.
              For t As Integer = 0 To filteredSallarySort.Length - 1
                Dim key As String = filteredSallarySort(t)("SALARYSORT").ToString().ToUpper()
                If key <> "" Then
                  Dim rowList As List(Of DataRow) = Nothing
                  If Not tempsallaryIndex.TryGetValue(key, rowList) Then
                    rowList = New List(Of DataRow)()
                    tempsallaryIndex(key) = rowList
                  End If
                  rowList.Add(filteredSallarySort(t))
                End If
              Next
              ' The finished dictionary replaces sallaryIndex rather than the old one being
              ' edited.
              sallaryIndex = tempsallaryIndex
            Else

            End If


          End If
        End If
      Next
    End If
  End Sub
End Class
