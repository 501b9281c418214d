''' <summary>
''' The rules engine's JSON records: a shift as coded (Record) and a period of extra time
''' (RecordPlusTime). Field names are the engine's.
''' </summary>
Public Class HelperClass
    Public Class Record
        Public created As String
        Public encodingDate As String
        Public salarySort As String
        Public shiftStart As String
        Public shiftEnd As String
        Public shiftStartDate As String
    End Class

    Public Class RecordPlusTime
        Public dateFrom As String
        Public dateTo As String
        Public percentage As Decimal
    End Class
End Class

''' <summary>
''' The rules engine's request bodies and the call that posts them.
''' </summary>
Public Class Helper
    Public Class CB1
        Public topInstitutionId, institutionId, departmentId, employeeId As String
        Public shifts As List(Of HelperClass.Record)
    End Class

    Public Class CBPlusTime
        Public topInstitutionId, institutionId, departmentId, employeeId As String
        Public settings As List(Of HelperClass.RecordPlusTime)
    End Class

    Public Class PersonVirtually
        Public topInstitutionId, institutionId, departmentId, employeeId, calculationDate As String
        Public ExemptHolydays As Boolean
        Public shifts As List(Of HelperClass.Record)
    End Class

    ''' <summary>
    ''' Sends data to uri and returns the answer's text.
    ''' </summary>
    Public Shared Function SendRequest(uri As Uri, data As Byte(), contentType As String, method As String) As String
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Using w As New Net.WebClient
            w.Headers(Net.HttpRequestHeader.ContentType) = contentType
            Return System.Text.Encoding.UTF8.GetString(w.UploadData(uri, method, data))
        End Using
    End Function

    ''' <summary>
    ''' A yyyymmdd date as the engine's "yyyy-MM-dd".
    ''' </summary>
    Public Shared Function ConvertDatToRuleEngineDat(Dat As Object) As String
        Return DatoHelper.datetodato(Dat).ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' The day number (1 Monday .. 7 Sunday of Dat's week, 8 the Monday after) of the shift whose
    ''' start stands at Pos in Linje ("|start|end|code|start|end|code.."). The shifts of a day are
    ''' listed in time order from Dagnr, the day number of the shift before: a shift that starts
    ''' earlier on the clock than the shift before it (WeekStart, minutes from Monday) lies after
    ''' midnight, on the next day, as a call-in after a late shift. A shift without times stays on
    ''' Dagnr; past day 8 the shift is left out (-1).
    ''' </summary>
    Public Shared Function TilkaldDayAfterDag8(SalarySort As DataRow(), Linje As String, Pos As Integer, Dat As String, ByRef FoersteGang As Boolean, ByRef WeekStart As Integer, ByRef WeekSlut As Integer, ByRef fpartstart As Integer, Dagnr As Integer) As Integer
        Dim f() As String = Linje.Split("|"c)
        If Pos + 1 >= f.Length OrElse Not IsNumeric(f(Pos)) OrElse Not IsNumeric(f(Pos + 1)) Then Return Dagnr
        Dim Fra As Integer = (CInt(f(Pos)) \ 100) * 60 + CInt(f(Pos)) Mod 100
        Dim Til As Integer = (CInt(f(Pos + 1)) \ 100) * 60 + CInt(f(Pos + 1)) Mod 100
        Dim Start As Integer = (Dagnr - 1) * 1440 + Fra
        If FoersteGang AndAlso Start < WeekStart Then
            Dagnr += 1
            Start += 1440
        End If
        If Not FoersteGang Then fpartstart = Start
        FoersteGang = True
        WeekStart = Start
        WeekSlut = Start + Til - Fra + If(Til <= Fra, 1440, 0)
        Return If(Dagnr > 8, -1, Dagnr)
    End Function
End Class
