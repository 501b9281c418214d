Imports System.Configuration

Module Opstart
    ''' <summary>
    ''' The lines that Form1 reads at start, laid out as the licence service's answer (3 server, 4 database, 5 user,
    ''' 6 password): the database that StartApp looks a typed licence key up in. They come from the "Str" setting of the
    ''' program's configuration file, one line per "|".
    ''' </summary>
    Public Str() As String = ConfigurationManager.AppSettings("Str").Split("|"c)
End Module
