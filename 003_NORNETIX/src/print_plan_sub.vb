''' <summary>
''' Text for the printed week plan (PrintDGV_new).
''' </summary>
Module print_plan_sub
    ''' <summary>
    ''' The plan's stored Exchange appointments (Plan_exchange.GetAppForPlan for the week starting
    ''' dato) that fall in dato..datefin (yyyymmdd), a line each: name, start, end and subject.
    ''' </summary>
    Public Function Hent_kalender(dato As String, datefin As String) As String
        Dim Fra As Date = datetodato(dato, ""), Til As Date = datetodato(datefin, "").AddDays(1)
        Dim Linjer As New List(Of String)
        For Each a As String In Plan_exchange.GetAppForPlan(Fra, "", CStr(Plan_new.plannr), True).ToString.Split(Chr(253))(0).Split(Chr(255))
            Dim f() As String = a.Split(Chr(254))
            If f.Length < 6 OrElse Not IsDate(f(1)) OrElse Not IsDate(f(3)) Then Continue For
            If CDate(f(1)) >= Til OrElse CDate(f(3)) < Fra Then Continue For
            Linjer.Add(Id1toNavn(f(0)) & ": " & f(1) & " " & f(2) & " - " & f(3) & " " & f(4) & "  " & f(5))
        Next
        Return String.Join(vbCrLf, Linjer)
    End Function
End Module
