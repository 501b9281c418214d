Imports System.Data.SqlClient

''' <summary>
''' Shared helpers: dates as the program's yyyymmdd numbers, the connection string, folders and the
''' lookups of ids in the loaded ParameterGrouddata tables.
''' </summary>
Public Module DatoHelper
    Private ReadOnly Dage() As String = {"søndag", "mandag", "tirsdag", "onsdag", "torsdag", "fredag", "lørdag"}

    ''' <summary>
    ''' The SQL Server connection string from the licence file's fields. c is not used.
    ''' </summary>
    Public Function conn(ByVal c As String) As String
        ' connect_db cuts this timeout to 3 seconds on a first attempt.
        If InStr(Serverstreng, "Connect Timeout") = 0 Then Serverstreng &= ";Connect Timeout=66"
        Return "Data Source=" & Serverstreng & ";Initial Catalog=" & Databasenavn & ";User ID=" & Username & ";password=" & Password
    End Function

    ''' <summary>
    ''' "C" the system drive, "n" and "PlanerTXT" the user's roaming folder, "AppInstallFolder" the
    ''' program's folder. Any other key shows a message and returns "".
    ''' </summary>
    Public Function DrevC(Optional ByVal c As String = "n") As String
        If c = "PlanerTXT" OrElse c = "n" Then Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If c = "C" Then Return Environment.GetFolderPath(Environment.SpecialFolder.System).Substring(0, 1) & ":"
        If c = "AppInstallFolder" Then Return IO.Path.GetDirectoryName(Application.ExecutablePath)
        MsgBox("Fejl i DrevC")
        Return ""
    End Function

    ''' <summary>
    ''' A date, or a date text in the current culture, as yyyymmdd, e.g. 9 May 2024 gives "20240509".
    ''' </summary>
    Public Function datotodate(ByVal dato As Object) As String
        Return CDate(dato).ToString("yyyyMMdd")
    End Function

    ''' <summary>
    ''' A yyyymmdd number or text as a date; "20240509" gives 9 May 2024, an empty value (an unused
    ''' slot, as the work-time rules keep them) or 0 (a span not yet found) the first date there is.
    ''' tid is not used.
    ''' </summary>
    Public Function datetodato(ByVal dato As Object, Optional ByVal tid As String = "") As Date
        Dim s As String = CStr(dato)
        If String.IsNullOrEmpty(s) OrElse s = "0" Then Return Date.MinValue
        Return New Date(CInt(s.Substring(0, 4)), CInt(s.Substring(4, 2)), CInt(s.Substring(6, 2)))
    End Function

    ''' <summary>
    ''' A yyyymmdd number as the short date text shown in grids.
    ''' </summary>
    Public Function Datatodato(ByVal dato As Object) As String
        Return datetodato(dato).ToShortDateString
    End Function

    ''' <summary>
    ''' A time of HHMM digits, with or without colon, as "HH:MM"; "800" gives "08:00" and "3300"
    ''' gives "33:00". Empty stays empty.
    ''' </summary>
    Public Function FormaterTid(ByVal tid As String) As String
        tid = If(tid, "").Replace(":", "").Trim
        If tid = "" Then Return ""
        tid = tid.PadLeft(4, "0"c)
        Return tid.Substring(0, tid.Length - 2) & ":" & tid.Substring(tid.Length - 2)
    End Function

    ''' <summary>
    ''' The ISO week number, weeks starting Monday; 1 January 2021 is in week 53.
    ''' </summary>
    Public Function Date2Weeknumber(ByVal dato As Date) As Integer
        Return (dato.AddDays(3 - DagNrIugen(dato)).DayOfYear - 1) \ 7 + 1
    End Function

    ''' <summary>
    ''' The Monday of the date's week.
    ''' </summary>
    Public Function FindFirstDateInWeek(ByVal dato As Date) As Date
        Return dato.Date.AddDays(-DagNrIugen(dato))
    End Function

    ''' <summary>
    ''' Day of the week from Monday 0 to Sunday 6, of a date or a yyyymmdd number.
    ''' </summary>
    Public Function DagNrIugen(ByVal dato As Object) As Integer
        If Not TypeOf dato Is Date Then dato = datetodato(dato)
        Return (CDate(dato).DayOfWeek + 6) Mod 7
    End Function

    ''' <summary>
    ''' The weekday's Danish name from a DayOfWeek number (Sunday 0), or a weekday number Monday 1 to
    ''' Sunday 7 as the holidays keep it (DayInWeek), capitalised when Stort.
    ''' </summary>
    Public Function Dagiugen(ByVal dag As Integer, Optional ByVal Stort As Boolean = False) As String
        If Stort Then Return StrConv(Dage(dag Mod 7), VbStrConv.ProperCase)
        Return Dage(dag Mod 7)
    End Function

    ''' <summary>
    ''' Reads the server's date into ParameterGrouddata.ServerDate and its time into ServerTime.
    ''' </summary>
    Public Sub HentServerDato()
        Dim ds As DataSet = connect_db.SQL_con("SELECT GETDATE() AS Nu", "Nu", "HentServerDato")
        ServerTime = ds.Tables("Nu").Rows(0)("Nu")
        ServerDate = ServerTime.Date
    End Sub

    ''' <summary>
    ''' Sets ParameterGrouddata.WebservicesConnection to whether the web services' server answers
    ''' within 3 seconds.
    ''' </summary>
    Public Sub CheckIfWebservicesIsAvailable()
        Try
            Dim r As Net.WebRequest = Net.WebRequest.Create(New Fejl_log_services.Fejl_logSoapClient().Endpoint.Address.Uri)
            r.Timeout = 3000
            r.GetResponse().Close()
            WebservicesConnection = True
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            ' An error answer also shows the server is up; closing it frees the connection.
            ex.Response.Close()
            WebservicesConnection = True
        Catch ex As Exception
            WebservicesConnection = False
        End Try
    End Sub

    ''' <summary>
    ''' The loaded row of navne whose Id1 (column 0) is Id1, or -1.
    ''' </summary>
    Private Function NavneRow(ByVal Id1 As Object) As Integer
        For i As Integer = 0 To maxnavne - 1
            If navne(i, 0) = CStr(Id1).Trim("["c, "]"c) Then Return i
        Next
        Return -1
    End Function

    Private Function NavneFelt(ByVal Id1 As Object, ByVal kol As Integer) As String
        Dim i As Integer = NavneRow(Id1)
        If i < 0 Then Return ""
        Return navne(i, kol)
    End Function

    Public Function Id1toNavn(ByVal Id1 As Object) As String
        Return NavneFelt(Id1, 2)
    End Function

    ''' <summary>
    ''' The person's short ID, followed by mark (e.g. "*" for hourly paid).
    ''' </summary>
    Public Function Id1toID(ByVal Id1 As Object, Optional ByVal mark As String = "") As String
        Return NavneFelt(Id1, 1) & mark
    End Function

    Public Function Id1toExchangeserver(ByVal Id1 As Object) As String
        Return NavneFelt(Id1, 13)
    End Function

    Public Function Id1toExchangemail(ByVal Id1 As Object) As String
        Return NavneFelt(Id1, 14)
    End Function

    ''' <summary>
    ''' The text that follows "[Id1]" in a plan cell, up to the next id and without the "," that joins it. Id1 may carry its brackets.
    ''' The flag is not used.
    ''' </summary>
    Public Function Get_text_after_userId1(ByVal Cell As String, ByVal Id1 As String, Optional ByVal Visning As Boolean = False) As String
        Dim tag As String = "[" & Id1.Trim("["c, "]"c) & "]"
        Dim p As Integer = InStr(Cell, tag, CompareMethod.Binary)
        If p = 0 Then Return ""
        Dim rest As String = Cell.Substring(p - 1 + tag.Length)
        If rest.IndexOf("[") >= 0 Then rest = rest.Substring(0, rest.IndexOf("[")).TrimEnd(","c)
        Return rest
    End Function

    Public Function Id2Plan(ByVal Plannr As Object) As String
        Return Planer(CInt(Plannr), 1)
    End Function

    Public Function AfdId1toID(ByVal Id1 As Object) As String
        For i As Integer = 0 To MaxAfd - 1
            If CStr(ParameterGrouddata.Afd(i, 0)) = CStr(Id1) Then Return ParameterGrouddata.Afd(i, 2)
        Next
        Return ""
    End Function

    Public Function BetId1toID(ByVal Id1 As Object) As String
        For i As Integer = 0 To MaxBet - 1
            If CStr(ParameterGrouddata.Bet(i, 0)) = CStr(Id1) Then Return ParameterGrouddata.Bet(i, 1)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The Id1 of the room named Rum, or 0.
    ''' </summary>
    Public Function Rumtextnr(ByVal Rum As String) As Integer
        For i As Integer = 0 To maxrum - 1
            If rooms(i, 1) = Rum Then Return CInt(rooms(i, 0))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The name of the plan's function (Ugeplanadmin Nr) that holds a room or special competence.
    ''' </summary>
    Public Function Nr2RumSpckomp(ByVal Plannr As Object, ByVal Nr As Object) As String
        Dim ds As DataSet = connect_db.SQL_con("SELECT TOP 1 Navn FROM Ugeplanadmin WHERE Aplan = @Aplan AND Nr = @Nr AND Lnogle = @Lnogle", "Navn", "Nr2RumSpckomp", {New SqlParameter("@Aplan", Plannr), New SqlParameter("@Nr", Nr), New SqlParameter("@Lnogle", Lokalnogle)})
        If ds.Tables("Navn").Rows.Count = 0 Then Return ""
        Return ds.Tables("Navn").Rows(0)("Navn").ToString
    End Function

    ''' <summary>
    ''' Column kol of the MTTKoder row whose code (column 1) is Kode, or "".
    ''' </summary>
    Private Function MTTKodeFelt(ByVal Kode As String, ByVal kol As Integer) As String
        For i As Integer = 0 To maxMTTKoder - 1
            If MTTKoder(i, 1) = Kode Then Return MTTKoder(i, kol)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The code's category (MTTKoder column 4), "" for an unknown code.
    ''' </summary>
    Public Function MTTKode2Kat(ByVal Kode As String) As String
        Return MTTKodeFelt(Kode, 4)
    End Function

    Public Function MTTKode2Forklaring(ByVal Kode As String, Optional ByVal x As Object = Nothing) As String
        Return MTTKodeFelt(Kode, 2)
    End Function

    Public Function MTTKode2KortForklaring(ByVal Kode As String, Optional ByVal x As Object = Nothing) As String
        Return MTTKodeFelt(Kode, 3)
    End Function

    ''' <summary>
    ''' The recipients of a news post for its Vis column: "-P3-P7-" for checked plans, or "-11-23-"
    ''' for the checked department/group boxes a1b1 to a4b4; "-" when none. k is not used.
    ''' </summary>
    Public Function vischecked(ByVal k As String) As String
        Dim v As String = "-"
        If Nyheder.ShowPlansWhenSendingNews Then
            For Each r As DataRowView In Nyheder.CheckedListBoxAfdelinger.CheckedItems
                v &= "P" & r("id").ToString & "-"
            Next
        Else
            For a As Integer = 1 To 4
                For b As Integer = 1 To 4
                    If CType(Nyheder.Controls.Find("a" & a & "b" & b, True)(0), CheckBox).Checked Then v &= a & b & "-"
                Next
            Next
        End If
        Return v
    End Function
End Module
