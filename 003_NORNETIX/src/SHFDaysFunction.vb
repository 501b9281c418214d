Imports System.Data.SqlClient

''' <summary>
''' Days off for public holidays (SHF). A holiday of the SHF period (1 December to 30 June, the
''' span the balance view shows) is given as a day off on a day the employee has the code SHF;
''' table SHFDays keeps each holiday (OrgDate) with the day it is taken (PlannedDat) for the
''' employee's Inst, Afdcode and Tjnr. The codes 875, 876 and 878 are SHF paid out.
''' </summary>
Public Class SHFDaysFunction
    Public Structure SHFPeriodeStructure
        Public DateFrom As Integer
        Public DateEnd As Integer
    End Structure

    Public Structure SHFStructure
        ''' <summary>
        ''' One entry a holiday: "holiday|Id1|name||planned day or 0|||plan by", yyyymmdd dates.
        ''' </summary>
        Public AlleHelligdage As String()
    End Structure

    Private Shared ReadOnly Udbetalt As String() = {"875", "876", "878"}

    ''' <summary>
    ''' The SHF period holding Dat: from 1 December to 30 June; a date from October on belongs to
    ''' the period that starts that December.
    ''' </summary>
    Public Shared Function SHFPeriode(Dat As Integer) As SHFPeriodeStructure
        Dim Aar As Integer = Dat \ 10000 + If(Dat Mod 10000 >= 1001, 1, 0)
        Return New SHFPeriodeStructure With {.DateFrom = (Aar - 1) * 10000 + 1201, .DateEnd = Aar * 10000 + 630}
    End Function

    Private Shared Function KodeListe(Codes As String) As IEnumerable(Of String)
        Return If(Codes, "").Split("|"c, ","c).Select(Function(k) CStr(Plan_funk.SplitCode1(k, "Code")).Trim.ToUpper)
    End Function

    ''' <summary>
    ''' Whether the codes ("|fra|til|kode|...") hold SHF, taken or paid out.
    ''' </summary>
    Public Shared Function IsSHFinCode(Codes As String) As Boolean
        Return KodeListe(Codes).Any(Function(k) k = "SHF" OrElse Udbetalt.Contains(k))
    End Function

    Public Shared Function IsSHFPaidOut(Codes As String) As Boolean
        Return KodeListe(Codes).Any(Function(k) Udbetalt.Contains(k))
    End Function

    ''' <summary>
    ''' The holidays of employee Id1's SHF period holding Dat, each with the day it is taken on (or
    ''' 0). With Gem, day Dat is booked for the first holiday not yet taken when Dat is not booked
    ''' already.
    ''' </summary>
    Public Shared Function FindAll_Best_SHFDaysV2(Id1 As Object, Dat As Integer, Plannr As Object, Gem As Boolean) As String()
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        Dim Periode As SHFPeriodeStructure = SHFPeriode(Dat)
        Dim p() As SqlParameter = {New SqlParameter("@Inst", u.Inst), New SqlParameter("@Afdcode", u.AfsCode), New SqlParameter("@Tjnr", u.Tjnr), New SqlParameter("@Fra", Periode.DateFrom), New SqlParameter("@Til", Periode.DateEnd)}
        Dim Booket As DataTable = connect_db.SQL_con("SELECT OrgDate, PlannedDat FROM SHFDays WHERE Inst = @Inst AND Afdcode = @Afdcode AND Tjnr = @Tjnr AND OrgDate >= @Fra AND OrgDate <= @Til", "SHF", "FindAll_Best_SHFDaysV2", p).Tables("SHF")
        Dim Helligdage As New List(Of Integer)
        Dim Start As Date = datetodato(Periode.DateFrom)
        For d As Integer = 0 To (datetodato(Periode.DateEnd) - Start).Days
            If ErDetEnHelligdag(Start.AddDays(d)) Then Helligdage.Add(CInt(datotodate(Start.AddDays(d))))
        Next
        Dim Taget = Function(h As Integer) Booket.Select("OrgDate = " & h).Select(Function(r) CInt(r("PlannedDat"))).FirstOrDefault
        If Gem AndAlso Booket.Select("PlannedDat = " & Dat).Length = 0 Then
            Dim Ledig As Integer = Helligdage.FirstOrDefault(Function(h) Taget(h) = 0)
            If Ledig > 0 Then
                connect_db.SQL_command("INSERT INTO SHFDays (OrgDate, PlannedDat, Inst, Afdcode, Tjnr) VALUES (@Org, @Dat, @Inst, @Afdcode, @Tjnr)", "FindAll_Best_SHFDaysV2", p.Take(3).Select(Function(x) New SqlParameter(x.ParameterName, x.Value)).Concat({New SqlParameter("@Org", Ledig), New SqlParameter("@Dat", Dat)}).ToArray)
                Booket.Rows.Add(Ledig, Dat)
            End If
        End If
        Return Helligdage.Select(Function(h) h & "|" & CStr(Id1) & "|" & HelligdagNavn(CStr(h)) & "||" & Taget(h) & "|||" & Periode.DateEnd).ToArray
    End Function

    ''' <summary>
    ''' The SHF balance of the employee p.Id1 on p.Dat.
    ''' </summary>
    Friend Shared Function SHFSaldi(p As GetSaldi.ArgumentType) As SHFStructure
        Return New SHFStructure With {.AlleHelligdage = FindAll_Best_SHFDaysV2(p.Id1, p.Dat, 0, False)}
    End Function
End Class
