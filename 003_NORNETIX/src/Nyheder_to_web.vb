''' <summary>
''' Puts a news item on the department's web module, and takes an attachment off it again, through
''' the news web service.
''' </summary>
Module Nyheder_to_web
    ''' <summary>
    ''' DatoTid is "yyyymmdd|hh:mm"; Vis holds the departments and pay groups that see the news.
    ''' </summary>
    Public Sub Nyheder_to_web_local(Id1 As Integer, Overskrift As String, Nyhed As String, DatoTid As String, Vis As String, Afsender As String, Tilfoj As String)
        Dim Service As New Nyheder_webservices.Nyheder_webservicesSoapClient()
        Service.Upload_nyhed(Id1, Overskrift, Nyhed, DatoTid, Lokalnogle, Vis, Afsender, Tilfoj)
    End Sub

    ''' <summary>
    ''' Type is "Nyhed" for a news item's file, "Privat" for a message's.
    ''' </summary>
    Public Sub Delete_webfile(Id11 As Integer, FilNavn As String, Type As String)
        Dim Service As New Nyheder_webservices.Nyheder_webservicesSoapClient()
        Service.Delete_Files(Lokalnogle, Id11, FilNavn, Type)
    End Sub
End Module
