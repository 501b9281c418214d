Imports System.Data.SqlClient

''' <summary>
''' The plan's day logs, kept as entries ending in Chr(255) with fields split by Chr(254): who was
''' put into or taken out of a function (Log_Function, which Log_Function shows) and which codes
''' were set (Log, as Insertplan_New writes it).
''' </summary>
Module Plan_log
    ''' <summary>
    ''' Logs a change of function Nr for Id1 on the plan's day Dato, in Tabel's (Ugeplan or
    ''' WishPlan) row: Id1, time, text, the user who made it, Nr and Kode. x is not used.
    ''' </summary>
    Public Sub Ugeplan_log_Function(Id1 As Object, Tekst As String, Nr As Object, Dato As Object, Plannr As Object, AfId1 As Object, Optional Kode As String = "", Optional Tabel As String = "Ugeplan", Optional x As String = "")
        Tilfoej(Tabel, "Log_Function", Id1 & Chr(254) & Date.Now & Chr(254) & Tekst & Chr(254) & AfId1 & Chr(254) & Nr & Chr(254) & Kode, Dato, Plannr)
    End Sub

    ''' <summary>
    ''' Logs codes set for Id1 on the plan's day Dato: Id1, text, where it came from (Kilde), time
    ''' and the user who set them. x and y are not used.
    ''' </summary>
    Public Sub Ugeplan_log(Id1 As Object, Dato As Object, Tekst As String, x As String, AfId1 As Object, Plannr As Object, Kilde As String, Optional y As Object = Nothing)
        Tilfoej("Ugeplan", "Log", Id1 & Chr(254) & Tekst & Chr(254) & Kilde & Chr(254) & Date.Now & Chr(254) & AfId1, Dato, Plannr)
    End Sub

    Private Sub Tilfoej(Tabel As String, Kolonne As String, Linje As String, Dato As Object, Plannr As Object)
        connect_db.SQL_command("UPDATE [" & Tabel & "] SET " & Kolonne & " = ISNULL(" & Kolonne & ", '') + @Linje WHERE Dato = @Dato AND Aplan = @Aplan AND Lnogle = @Lnogle", "Plan_log",
            {New SqlParameter("@Linje", Linje & Chr(255)), New SqlParameter("@Dato", CInt(Dato)), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Lnogle", Lokalnogle)}, False)
    End Sub
End Module
