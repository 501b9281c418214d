' Declares the value structures and a small input class used in norm calculations, plus a shared
' lookup that builds a comma-separated code list from the shared table
' ParameterMttKoder_Helligdage.MTTKoder. The lookup reads only that table: column 1 holds the
' code, column 4 the category and column 7 a fraction marker matched against Normbrok. Callers get
' back a string even though the declared return type is Object.
Imports NORNETIX.ModFunktioner
Imports Independentsoft.Exchange
Imports System.DirectoryServices

Partial Public Class Norm
#Region "Global Parameter"
    Structure SpecialCodes_
        Dim Tekst As String
        Dim RoundUp As String
        Dim Afs_Pay As String
        Dim NormBrok As String
        Dim MinTimer As String
        Dim ProcentTillaeg As Long
        Dim Konto As String
    End Structure

    ''' <summary>
    ''' A Structure is a value type, so assigning a ReturnStruct copies all of its fields, including
    ''' the SingleUser reference.
    ''' </summary>
    Structure ReturnStruct
        Dim Id1 As Integer
        Dim ID As String
        Dim AktuelIUgen As Long
        Dim Ballance As String
        Dim HourInPeriode As Long

        Dim NormInPeriode As Long
        Dim ToolTipText As String
        Dim NormTekst As String
        Dim NormStart As String
        Dim NormSlut As String
        Dim CountToEndOfPeriod As Integer
        Dim BeregnetAntalBFDage As Integer 'BFD=Barns Første Dag
        Dim BFDageAntal As Integer
        Dim AntalFSHDage As Long
        Dim BeregnetAntalFSHDage As Long
        Dim SingleUser As SingleUser
        Dim PlanAnsat As String
        Dim AfspLocal As String
        Dim LocalSingleRules As String
        Dim EnkeltUgeNorm As Long
        Dim Weekendtimer As String
        Dim Dagtimer As String
        Dim Aftentimer As String
        Dim Nattimer As String
        Dim Ferie As String
        Dim FerieCountFromDate As Integer
        Dim FerieCountToDate As Integer
        Dim FerieLog As String
        Dim FerieOptjentLog As String
        Dim FerieBallanceAllYear As String
        Dim FerieFromLastYear As String
        Dim Ferie6uge As String
        Dim Ferie6ugeCountFromDate As Integer
        Dim Ferie6ugeThisPeriode As String
        Dim Ferie6ugeCountToDate As Integer
        Dim Ferie6ugeLog As String
        Dim Seniortimer As String
        Dim SeniortimerCountFromDate As Integer
        Dim SeniortimerThisPeriode As String
        Dim SeniortimerCountToDate As Integer
        Dim SeniorLog As String

        Dim Afsp As String
        Dim AfsptimerCountFromDate As Integer
        Dim AfsptimerThisPeriode As String
        Dim AfsptimerCountToDate As Integer
        Dim AfspLog As String
        Dim SHF As String
        Dim Omsg As String
        Dim OmsgtimerCountFromDate As Integer
        Dim OmsgtimerThisPeriode As String
        Dim OmsgtimerCountToDate As Integer
        Dim OmsgLog As String
        Dim SQLInsertUpdateSaldi As String
        Dim SQLInsertUpdateBallanceForPeriod As String
        Dim Gdays As Long

    End Structure

    Structure NormMttKoder
        Dim Code As String
        Dim Dec As Decimal
        Dim Overenskomst As String
        Dim AfdelingPlan As String
        Dim RoundUp As String
        Dim Afspadsering As String
        Dim Udbetaling As String
        Dim MinHour As String
        Dim Multiply As String
        Dim Acount As String
        Dim ExcludeMinutes As String
    End Structure

    Structure NormParameter
        Dim Plannr As Integer
        Dim WeekendCountFromDay As Integer
        Dim WeekendCountFromTime As String
        Dim WeekendCountToDay As Integer
        Dim WeekendCountToTime As String
    End Structure

    Structure RoundTimeUpStruct
        Dim tspan As TimeSpan
        Dim BeforeTspan As TimeSpan
        Dim ExtraTimeAdd As TimeSpan
        Dim Acount As String
        Dim Afspadsering As Boolean
        Dim Normtimer As Boolean
        Dim Dec As Decimal
        Dim Udbetaling As Boolean
        Dim Beskrivelse As String
        Dim Code As String
        Dim Overenskomst As String
        Dim RoundUp As String
        Dim MinHour As String
        Dim MinHourWithThisCodeThisDay As String
    End Structure

    Public Class InputStringNorm
        Public PlanAnsat As String
        Public PlanAnsatSD As String
    End Class

    ''' <summary>
    ''' Normbrok chooses the column-7 rule: "0" ignores column 7, "1" needs "1", and "0.5" needs any
    ''' other non-empty value except "0". Any other Normbrok value matches no row in the first pass.
    ''' </summary>
    Public Shared Function FindNormCodesByKat(ByVal Kat As String, Optional ByVal Normbrok As String = "0", Optional ByVal Converting As Boolean = False) As Object

        Dim TMPStr As String = ""
        ' Only the first maxMTTKoder rows are read, so that count must not exceed the table's row
        ' count.
        For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
            If ParameterMttKoder_Helligdage.MTTKoder(i, 1) = "752" Then
            End If
            ' The fourth branch lets an empty Kat with Normbrok "1" take every row whose column 7
            ' is "1", in any category. For example, Kat "2" with Normbrok "1" keeps only
            ' category-2 rows marked "1".
            If ((ParameterMttKoder_Helligdage.MTTKoder(i, 4) = Kat) AndAlso Normbrok = "0") OrElse
              ((ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) = "1") AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 4) = Kat AndAlso Normbrok = "1") OrElse
              ((ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "1" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 4) = Kat AndAlso Normbrok = "0.5") OrElse
              (ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) = "1" AndAlso Kat = "" AndAlso Normbrok = "1")) Then
                ' AndAlso binds tighter than OrElse, so the code list only filters when not
                ' converting. Converting, or category 3, accepts every matched code. The code must
                ' equal a whole entry of the list, so a code such as "52" does not pass.
                If Not Converting AndAlso InStr(",/,*,000,900,903,790,700,520,730,525,752,770,750,910,929,100,280,290,680,760,", "," & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ",") > 0 OrElse Converting OrElse Kat = "3" Then
                    TMPStr = TMPStr & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                End If

            End If
        Next
        ' If the filtered pass for category 2 found only "/", every category-2 code is appended
        ' with no list or fraction filter. The result then holds "/" followed by all category-2
        ' codes in table order, before sorting.
        If TMPStr = "/," AndAlso Kat = "2" Then
            For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = Kat Then
                    TMPStr = TMPStr & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                End If
            Next
        End If
        ' Category 3 falls back to its rows marked "1" when nothing matched. This can happen with
        ' Normbrok "0.5" or an unknown value.
        If TMPStr = "" AndAlso Kat = "3" Then
            For i As Integer = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                If ParameterMttKoder_Helligdage.MTTKoder(i, 1) = "752" Then

                End If
                If ParameterMttKoder_Helligdage.MTTKoder(i, 4) = Kat AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 7) = "1" Then
                    TMPStr = TMPStr & ParameterMttKoder_Helligdage.MTTKoder(i, 1) & ","
                End If
            Next

        End If
        ' The trailing comma is trimmed before splitting. If TMPStr is empty, this gives a single
        ' empty element, and the join then returns "".
        Dim ns As String() = TMPStr.Trim(","c).Split(","c)
        ' Category 3 keeps table order. Other categories are sorted as text, not as numbers, so
        ' "1000" would come before "520". For three-digit codes such as "900,000,520", text order
        ' equals numeric order: "000,520,900".
        If Kat <> "3" Then
            Array.Sort(ns)
        End If


        ' The final Trim only matters when an element is empty, for example the empty result
        ' above.
        Return String.Join(",", ns).Trim(","c)
    End Function

#End Region

End Class
