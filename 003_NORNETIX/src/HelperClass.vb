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
End Class
