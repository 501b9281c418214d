' Rewrites a string of pipe-separated triples (two leading fields, then a code) so that it carries
' the code passed in as Code. Each source code is first normalized with Plan_funk.ConvertToNewCode
' and then classified against fixed code lists, the matching ParameterTitler.ConvertRule entry and
' FindNormCodesByKat categories. That class decides whether the triple is kept, replaced by Code,
' or followed by an extra Code entry. Two output layouts exist: a pipe-joined one selected by the
' user's domain or ParameterGrouddata.TopInst, and a comma-joined one otherwise. The function also
' writes DUTYCONVERSION into the shared rule table for codes 640 and FSH.
Imports System.Data.SqlClient
Imports System.Linq
Imports Independentsoft.Exchange

Partial Public Class Norm

    ''' <summary>
    ''' Declared without a return type, so it returns Object holding the built String; callers pass
    ''' the existing day string as Org and the new code as Code.
    ''' </summary>
    Public Shared Function ConvertToCode(Org As String, Code As String, Optional OpenAbcens As Boolean = False)
        Dim ret As String = ""
        ' When OpenAbcens is set, Secondary is appended as a marker after every code this function
        ' generates.
        Dim Secondary As String = ""
        ' Separator used only by the final overrides; the pipe branch switches it to "|".
        Dim Sep As String = ","

        If OpenAbcens Then
            Secondary = "A†"
        End If

        ' In open-absence mode, codes 522, 524, 526 and 527 leave Org untouched if it already
        ' holds Code, either as a whole third field or as the first backslash part of one.
        If OpenAbcens AndAlso InStr(",522,524,526,527,", "," & Code & ",") > 0 Then
            If InStr(Org & "|", "|" & Code & "|") > 0 OrElse InStr(Org & "|", "|" & Code & "\") > 0 Then
                ConvertToCode = Org
                Exit Function
            End If
        End If

        ' Org made only of pipes (or empty) is returned as-is for 640 and SHF, so these codes
        ' never create an entry on a blank day.
        If Org.Trim("|") = "" And Code = "640" Then
            ConvertToCode = Org
            Exit Function
        End If

        If Org.Trim("|") = "" And Code = "SHF" Then
            ConvertToCode = Org
            Exit Function
        End If

        ' Either a listed domain name or a non-empty TopInst selects the pipe format; everything
        ' else falls to the comma format below.
        If InStr(",rsyd,regionsyd,rm,onerm,regionh,aasnt,egdk,flex,", "," &
                 System.Environment.UserDomainName.ToLower & ",") > 0 OrElse ParameterGrouddata.TopInst.ToString <> "" Then
            Sep = "|"


            Dim IsFoundRuleCode As Boolean = False
            Dim ThisRule As New ParameterTitler.ShiftTypes
            ' Finds the rule whose SALARYSORT equals Code; if none matches, ThisRule stays a fresh
            ' ShiftTypes and its INSEMPTYDAYS and DUTYCONVERSION checks below see default values.
            For I As Integer = 0 To ParameterTitler.ConvertRule.Length - 1
                If ParameterTitler.ConvertRule(I).SALARYSORT = Code Then
                    ThisRule = ParameterTitler.ConvertRule(I)
                    ' Overwrites the DUTYCONVERSION text in the shared table itself, so every
                    ' later call finds this conversion for 640 (and the one below for FSH).
                    If Code = "640" Then
                        ParameterTitler.ConvertRule(I).DUTYCONVERSION = "[convert(6,[""790""]),convert(0,[""770"",""570"",""590"",""522"",""524"",""525"",""527"",""526"",""575"",""576"",""578"",""780""])]"
                    End If
                    If Code = "FSH" Then
                        ParameterTitler.ConvertRule(I).DUTYCONVERSION = "[convert(6,[""790""])]"
                    End If

                    Exit For
                End If
            Next
            ' An empty Org becomes one blank triple so the loop still runs once and can insert
            ' Code.
            If Org = "" Then
                Org = "||"
            End If

            Dim Ar() As String = Org.Split("|")
            ' K points at the code field of each triple, with Ar(K-2) and Ar(K-1) as its two
            ' leading fields; leftover fields after the last full triple are ignored.
            For K As Integer = 2 To Ar.Count - 1 Step 3

                Dim Src As String
                Src = Plan_funk.ConvertToNewCode(Ar(K).ToString)

                ' Parts "2", "3" and "4" of the stored code are carried into any rewritten entry;
                ' part 4 is dropped in open-absence mode.
                Dim TransCode As String = Plan_funk.SplitCode1(Ar(K).ToString, "2")
                Dim Code2 As String = Plan_funk.SplitCode1(Ar(K).ToString, "3")
                Dim code3 As String = Plan_funk.SplitCode1(Ar(K).ToString, "4")
                If code3 <> "" Then
                    If OpenAbcens Then
                        code3 = ""
                    End If

                End If

                ' NewRel picks how the triple is rewritten; -1 means no list matched yet.
                Dim NewRel = -1

                Dim Gyldige As String = ",*,/,640,FEV,FSH,NUL,VET,700,000,001,002,099,ØNSKE,998,,"
                Dim G2 As String = ",100,510,520,540,560,570,575,576.578,580,590,650,670,680,690,730,750,752,760,770,774,780,790,900,903,910,920,761,"

                Dim G3 As String = ",AEA,101,102,998,ØNSKE,099,002,001,000,070,143,144,160,170,178,180,225,240,264,340,368,378,379,386,387,388,400,602,605,606,607,608,609,644,645,646,653,654,655,656,700,800,820,826,827,828,830,831,832,833,834,835,836,837,838,839,840,841,842,843,844,845,846,847,848,849,850,851,852,853,854,855,856,857,858,859,860,861,862,863,864,865,866,867,868,869,870,871,872,873,874,875,876,877,878,879,880,881,882,883,884,885,886,887,888,889,890,891,892,893,894,895,896,898,899,907,908,911,912,913,914,915,916,917,918,919,921,922,924,925,926,928,929,946,947,948,960,FSH,SHF,SHU,141,142,150,164,171,173,174,179,184,185,190,193,194,241,244,384,385,"

                Dim GBA As String = ",230,270,278,280,281,282,290,291,292,330,333,360,380,430,480,490,350,"


                ' In open-absence mode, a triple whose normalized code already equals Code is
                ' copied through unchanged.
                If Src = Code AndAlso OpenAbcens <> False Then
                    If ret <> "" Then
                        ret &= "|"
                    End If
                    ret = ret & Ar(K - 2) & "|" & Ar(K - 1) & "|" & Ar(K)
                Else
                    ' AndAlso binds tighter than OrElse. An empty Src matches Gyldige through its
                    ' ",," only when Org holds a single triple.
                    If Src <> "" AndAlso InStr(Gyldige, "," & Src & ",") > 0 OrElse Ar.Count = 3 AndAlso Src = "" AndAlso InStr(Gyldige, "," & Src & ",") > 0 Then
                        NewRel = 3
                    End If
                    If NewRel = -1 AndAlso Src <> "" AndAlso InStr(G2, Src) > 0 Then
                        NewRel = -1
                    End If
                    If NewRel = -1 AndAlso Src <> "" AndAlso InStr(G3, "," & Src & ",") > 0 Then
                        NewRel = 4
                    End If

                    ' A lone blank triple becomes case 5 when the rule's INSEMPTYDAYS is 1; it is
                    ' handled with case -1 below.
                    If NewRel = -1 AndAlso Src = "" AndAlso Ar.Length = 3 AndAlso ThisRule.INSEMPTYDAYS = 1 Then
                        NewRel = 5
                    End If
                    ' Case -11 has no branch below, so a 700 entry is dropped for 640 and SHF; for
                    ' FSH the next check restores -1.
                    If Src = "700" AndAlso InStr(",640,FSH,SHF,", "," & Code & ",") > 0 Then
                        NewRel = -11
                    End If
                    If Src = "700" AndAlso InStr(",FSH,", "," & Code & ",") > 0 Then
                        NewRel = -1
                    End If

                    ' Case 10 also has no branch below, so these blank-fielded triples are dropped
                    ' from the result.
                    If NewRel = -1 AndAlso Ar(K - 2) = "" AndAlso Ar(K - 1) = "" AndAlso ThisRule.INSEMPTYDAYS = 2 AndAlso Ar.Count > 3 Then
                        NewRel = 10
                    End If
                    If NewRel = 3 AndAlso Ar(K - 2) = "" AndAlso Ar(K - 1) = "" AndAlso ThisRule.INSEMPTYDAYS = 0 AndAlso InStr(",/,700,*,,", "," & Src & ",") = 0 Then
                        NewRel = 10
                    End If
                    ' A DUTYCONVERSION entry listing Src overrides every earlier choice. For
                    ' example, [convert(6,["790"])] splits on "convert" into "" and (6,[-790-]).
                    ' Trimming gives 6,[-790-]; removing commas and cutting at "[" leaves 6, so a
                    ' 790 source becomes case 6.
                    If Src <> "" AndAlso ThisRule.DUTYCONVERSION IsNot Nothing Then
                        ' Chr(255) marks each "convert" so the text can be split into one piece
                        ' per conversion.
                        Dim Convert = ThisRule.DUTYCONVERSION.Trim("[").Trim("]").Replace("convert", Chr(255)).Split(Chr(255))
                        For J As Integer = 0 To Convert.Length - 1
                            Convert(J) = Convert(J).Replace("""", "-")
                            If Convert(J) <> "" AndAlso InStr(Convert(J).Replace("""", "-"), "-" & Src & "-") > 0 Then
                                NewRel = CInt(Convert(J).Trim("(").Trim(",").Trim(")").Replace(",", "").Split("[")(0))
                                Exit For
                            End If
                        Next
                    End If
                    ' Reached for an unclassified non-empty code or for case 5.
                    If NewRel = -1 AndAlso Ar(K) <> "" OrElse NewRel = 5 Then
                        ' Codes in GBA or in category 0 to 0.5 keep their triple and get a
                        ' following 777 entry carrying Code.
                        If InStr(GBA, "," & Src & ",") <> 0 OrElse InStr("," & FindNormCodesByKat("0", "0.5", True) & ",", "," & Src & ",") > 0 Then
                            If ret <> "" Then
                                ret &= "|"
                            End If
                            ret = ret & Ar(K - 2) & "|" & Ar(K - 1) & "|" & Ar(K)
                            If ret <> "" Then
                                ret &= "|"
                            End If
                            ' Ar(K+1) is the first field of the next triple. If it is already a
                            ' 777 entry, Code is merged into that entry after its fourth part with
                            ' "^", and K skips it so it is not emitted twice.
                            If Ar.Length - 1 >= K + 3 AndAlso Ar(K + 1) = "777" Then
                                Dim BArr = Ar(K + 3).Split("\")
                                If BArr.Length >= 4 AndAlso BArr(3) <> "" Then
                                    BArr(3) &= "^"
                                    Ar(K + 3) = Code & "\\\" & BArr(3) & Code & Secondary
                                Else
                                    Ar(K + 3) = Code & "\\\" & Code & Secondary
                                End If
                                ret &= "777||" & Ar(K + 3)
                                K += 3
                            Else
                                ret &= "777||" & Code & "\\\" & Code & Secondary
                            End If
                        Else
                            Dim DoRet As Boolean = True
                            ' Otherwise Code replaces the stored code. Blank-fielded triples are
                            ' skipped when INSEMPTYDAYS is 2 across several triples, or when ret
                            ' already has an entry for Code, which keeps Code from being added
                            ' twice.
                            If ThisRule.INSEMPTYDAYS = 2 AndAlso Ar(K - 2) = "" AndAlso Ar(K - 1) = "" AndAlso Ar.Count > 3 Then
                                DoRet = False
                            End If
                            If Ar(K - 2) = "" AndAlso Ar(K - 1) = "" Then
                                If InStr(ret, "||" & Code & "|") <> 0 OrElse InStr(ret, "||" & Code & "\") <> 0 Then
                                    DoRet = False
                                End If
                            End If
                            If DoRet Then
                                If ret <> "" Then
                                    ret &= "|"
                                End If
                                If code3 <> "" Then code3 &= "^"
                                ' An entry always ends in a code: with no part 4 and no source it
                                ' ends in "/".
                                If (code3 & Src) = "" Then
                                    Src = "/"
                                End If
                                ' With leading fields F1, F2, parts T, C2, D and source S, this
                                ' yields F1|F2|Code\T\C2\D^S plus the marker.
                                ret = ret & Ar(K - 2) & "|" & Ar(K - 1) & "|" & Code & "\" & TransCode & "\" & Code2 & "\" & code3 & Src & Secondary
                            End If
                        End If
                    End If
                    ' Cases 0, 1 and 6 arise only from a DUTYCONVERSION entry. Case 0 puts the
                    ' normalized Code in this triple and moves Src into a following 777 entry.
                    If NewRel = 0 Then
                        If ret <> "" Then
                            ret &= "|"
                        End If
                        ret += Ar(K - 2) & "|" & Ar(K - 1) & "|" & Plan_funk.ConvertToNewCode(Code.ToString)
                        ret = (ret) & "|777||" & Src & Secondary
                    End If
                    ' Case 6 is like case 0, but the following entry has empty leading fields
                    ' instead of 777.
                    If NewRel = 6 Then
                        If ret <> "" Then
                            ret &= "|"
                        End If
                        ret += Ar(K - 2) & "|" & Ar(K - 1) & "|" & Plan_funk.ConvertToNewCode(Code.ToString)
                        ret = (ret) & "|||" & Src & Secondary
                    End If
                    ' Case 1 drops the leading fields and writes Code with the stored parts and
                    ' the old source chained after it.
                    If NewRel = 1 Then
                        If ret <> "" Then
                            ret &= "|"
                        End If
                        If code3 <> "" Then code3 &= "^"
                        ret += "||" & Plan_funk.ConvertToNewCode(Code.ToString) & "\" & TransCode & "\" & Code2 & "\" & code3 & Src & Secondary

                    End If
                    ' Case 3 keeps the old entry with its source, then adds a Code entry with
                    ' empty leading fields.
                    If NewRel = 3 Then
                        If ret <> "" Then
                            ret &= "|"
                        End If
                        If Ar(K - 2) <> "" OrElse Ar(K - 1) <> "" OrElse Src <> "" Then
                            ' Trim removes trailing backslashes, so a triple with no extra parts
                            ' stays F1|F2|S rather than F1|F2|S\\\.
                            ret += (Ar(K - 2) & "|" & Ar(K - 1) & "|" & Src & "\" & TransCode & "\" & Code2 & "\" & code3 & Secondary).Trim("\")
                        End If
                        Dim FoundIt As Boolean = False
                        ' If the next triple has empty leading fields and its TransCode ends
                        ' (ignoring the marker) with its own Code, it is merged into the new Code
                        ' entry and skipped.
                        If Ar.Count > K + 3 AndAlso Ar(K - 2 + 3) = "" AndAlso Ar(K - 1 + 3) = "" Then
                            Dim Hele() = Plan_funk.SplitCode1(Ar(K + 3), "TransCode").ToString.Split("^")
                            If Hele(Hele.Length - 1).Replace("A†", "") = Plan_funk.SplitCode1(Ar(K + 3), "Code") Then
                                If ret <> "" Then
                                    ret &= "|"
                                End If
                                ret += "||" & Code & "\\\" & Plan_funk.SplitCode1(Ar(K + 3), "TransCode").ToString & "^" & Code & Secondary
                                FoundIt = True
                                K += 3
                            End If
                        End If
                        If FoundIt = False Then
                            If ret <> "" Then
                                ret &= "|"
                            End If
                            ret += "||" & Code & "\\\" & Code & Secondary
                        End If


                    End If
                    ' Case 4 keeps the source code with parts 2 and 3 but drops part 4 and the
                    ' marker; SHF and FSH replace each other with Code.
                    If NewRel = 4 Then
                        If ret <> "" Then
                            ret &= "|"
                        End If
                        If Src = "SHF" AndAlso Code = "FSH" OrElse Src = "FSH" AndAlso Code = "SHF" Then
                            Src = Code
                        End If
                        ret += (Ar(K - 2) & "|" & Ar(K - 1) & "|" & Src & "\" & TransCode & "\" & Code2).Trim("\")
                    End If


                End If

            Next

            ' 790 and 730 are always added as a blank-fielded entry if the loop produced none for
            ' them.
            If InStr(",790,730,", "," & Code & ",") > 0 AndAlso InStr(ret, "|" & Code & "|") = 0 AndAlso InStr(ret, "|" & Code & "\") = 0 Then
                If ret <> "" Then
                    ret &= "|"
                End If
                ret = ret & "||" & Code
            End If

        Else
            ' Comma layout: input triples are still split on "|", but output is joined with ",".
            Dim Ar() As String = Org.Split("|")
            For K As Integer = 2 To Ar.Count - 1 Step 3

                Dim Src As String = Plan_funk.ConvertToNewCode(Ar(K).ToString)
                ' Existing 777 triples are not copied; fresh 777 entries are generated instead.
                If Ar(K - 2) <> "777" Then
                    Dim FoundIt As Boolean = False
                    Dim DoRet As Boolean = True
                    ' A 900 source with 929, 790, 910 or 525 keeps its triple and is followed by a
                    ' 777 entry for Code, handled in the Else below.
                    If Src = "900" AndAlso Code = "929" Then DoRet = False
                    If Src = "900" AndAlso Code = "790" Then DoRet = False
                    If Src = "900" AndAlso Code = "910" Then DoRet = False
                    If Src = "900" AndAlso Code = "525" Then DoRet = False
                    If DoRet Then
                        If InStr(",,700,/,640,*,,", Src) > 0 AndAlso InStr(",730,752,790,910,929,780,900,770,", "," & Code & ",") > 0 AndAlso FoundIt = False Then
                            If ret <> "" Then
                                ret &= ","
                            End If

                            ret += Ar(K - 2) & "," & Ar(K - 1) & "," & Ar(K)
                            ' Puts the Code triple in front of everything built so far, ahead of
                            ' the copied triple.
                            ret = ",," & Code & "," & ret
                            FoundIt = True
                        End If

                        ' Category 1 codes are replaced by Code, except 3331 when Code is 790.
                        If InStr("," & FindNormCodesByKat("", "1", True) & ",", "," & Src & ",") > 0 AndAlso InStr(",3331,", "," & Src & ",") = 0 AndAlso FoundIt = False OrElse InStr("," & FindNormCodesByKat("", "1", True) & ",", "," & Src & ",") > 0 AndAlso InStr(",3331,", "," & Src & ",") > 0 AndAlso Code <> "790" AndAlso FoundIt = False Then
                            If ret <> "" Then
                                ret &= ","
                            End If
                            ' Code itself is rewritten to Code\\\source\Code. It stays rewritten
                            ' for later triples and for the checks after the loop, so only the
                            ' first match embeds its source.
                            If Code.Split("\").Length = 1 Then
                                Code = Code & "\\\" & Ar(K) & "\" & Code
                            End If
                            ret += Ar(K - 2) & "," & Ar(K - 1) & "," & Code
                            FoundIt = True
                        End If

                        ' Grouped as (not yet handled and code in category 0 to 0.5) or (3331 with
                        ' Code 790). Either way the triple is kept and a 777 entry with Code
                        ' follows it.
                        If FoundIt = False AndAlso InStr("," & FindNormCodesByKat("0", "0.5", True) & ",", "," & Ar(K) & ",") > 0 OrElse InStr(",3331,", "," & Ar(K) & ",") > 0 AndAlso Code = "790" Then
                            If ret <> "" Then
                                ret &= ","
                            End If
                            ret += Ar(K - 2) & "," & Ar(K - 1) & "," & Ar(K)
                            If ret <> "" Then
                                ret &= ","
                            End If
                            ret += "777,," & Code
                            FoundIt = True
                        End If

                        ' Any triple no rule handled is copied unchanged.
                        If FoundIt = False Then
                            If ret <> "" Then
                                ret &= ","
                            End If
                            ret += Ar(K - 2) & "," & Ar(K - 1) & "," & Ar(K)
                        End If
                    Else
                        If ret <> "" Then
                            ret &= ","
                        End If
                        ret += Ar(K - 2) & "," & Ar(K - 1) & "," & Ar(K) & "," & "777,," & Code
                    End If


                End If
            Next
        End If
        ' These codes replace the whole day, e.g. Code 700 in the pipe layout returns just
        ' "||700".
        If Plan_funk.ConvertToNewCode(Code) = "700" Then ret = Sep & Sep & Code
        If Plan_funk.ConvertToNewCode(Code) = "/" Then ret = Sep & Sep & Code
        If Plan_funk.ConvertToNewCode(Code) = "000" Then ret = Sep & Sep & Code
        If Plan_funk.ConvertToNewCode(Code) = "*" Then ret = Sep & Sep & Code

        ' If nothing was built from a non-blank Org, the original string is returned instead of an
        ' empty one.
        If Org.Trim <> "" AndAlso ret = "" Then ret = Org

        ConvertToCode = ret
    End Function



End Class
