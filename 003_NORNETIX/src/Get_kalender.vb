' Reads calendar appointments from an Exchange mailbox over WebDAV and places them on the personal
' planning screen, either as day-view appointments or as text lines in the month grid. Both
' routines open a session with the credentials and mailbox address held in ParameterGrouddata and
' select a fixed list of properties. They query the calendar for appointments that start in, end
' in, or span the requested range, widened by one day on each side. Hent_app turns each hit into
' one appointment per displayed day in PlanPersonlig.m_Appointments, while Udfyld_Outlook_maaned
' writes time and subject lines into the month grid cells and appends matching records to
' PlanPersonlig.sogtext.
Imports Independentsoft.Webdav.Exchange
Imports System.Net
Module Get_kalender

    ''' <summary>
    ''' Fills PlanPersonlig.m_Appointments for the day view. FraDato is treated as the first
    ''' displayed day. The number of days tested comes from dayView1.DaysToShow, so TilDato only
    ''' bounds the server query.
    ''' </summary>
    Public Sub Hent_app(ByRef FraDato As Date, ByVal TilDato As Date)


        Dim nc As New NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim session As WebdavSession = New WebdavSession(nc)
        ' The mailbox URL is the server text as given, then "/exchange/", then the lowercased
        ' login address.
        session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim lr As Resource
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
        ' Only opening the resource and mailbox is caught, and its error is shown. Errors from
        ' lr.Search further down are not caught and reach the caller.
        Try
            lr = New Resource(session)
            mailbox = lr.Mailbox
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' The array bound 9 gives ten entries, indices 0 to 9. Further down, props are read by
        ' these positions: 1 subject, 2 body, 3 private flag, 4 and 5 reminder, 6 start, 7 end, 8
        ' location, 9 HRef. Inserting or reordering entries here shifts every props(n) below.
        Dim items As Independentsoft.Webdav.Exchange.PropertyName() = New Independentsoft.Webdav.Exchange.PropertyName(9) {}
        items(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
        items(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
        items(2) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body
        items(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.IsPrivate
        items(4) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.ReminderSet
        items(5) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.ReminderOffset
        items(6) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate
        items(7) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate
        items(8) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.Location
        items(9) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.HRef

        Dim select_Renamed As Independentsoft.Webdav.Exchange.Sql.Select = New Independentsoft.Webdav.Exchange.Sql.Select(items)
        Dim from As Independentsoft.Webdav.Exchange.Sql.From = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Calendar)
        Dim where As Independentsoft.Webdav.Exchange.Sql.Where = New Independentsoft.Webdav.Exchange.Sql.Where()

        ' condition1 limits hits to appointment items and is reused in all three OR groups, so
        ' each alternative is restricted to appointments on its own.
        Dim condition1 As Independentsoft.Webdav.Exchange.Sql.Condition = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, Independentsoft.Webdav.Exchange.ContentClassType.Appointment)
      

        ' For FraDato 10 March and TilDato 16 March, this group keeps appointments starting
        ' between 9 March and 17 March 00:00, both ends inclusive.
        Dim Condition2 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, FraDato.AddDays(-1)) ' between begin ex
        Dim Condition3 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.LessEqual, TilDato.AddDays(1)) ' between slut 

        ' This group catches appointments that end inside the widened range but started earlier.
        ' Condition5 uses Less, so an end of exactly 17 March 00:00 is not matched here.
        Dim Condition4 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, FraDato.AddDays(-1)) ' between begin ex
        Dim Condition5 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.Less, TilDato.AddDays(1)) ' between slut 

        ' This group catches long appointments that start on or before FraDato and end on or after
        ' TilDato. Neither earlier group sees them when both ends lie outside the widened range.
        Dim Condition6 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.LessEqual, FraDato)
        Dim Condition7 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, TilDato)

        'Lav delesættet
        where.Add(condition1)
        ' The where list is a flat sequence of conditions and operators forming three AND groups
        ' joined by OR.
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition2)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition3)

        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.Or)
        where.Add(condition1)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition4)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition5)

        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.Or)
        where.Add(condition1)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition6)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition7)

        'byg hele spørgescriptet
        Dim query As Independentsoft.Webdav.Exchange.Sql.SqlQuery = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Renamed, from, where)

        Dim search As Independentsoft.Webdav.Exchange.MultiStatus = lr.Search(query)
        ' This is cleared so the loop copies the property namespaces and names from the first
        ' record. Later records skip the copy once Is_private_nsp holds a non-empty namespace.
        NewOutlookAppointment.Is_private_nsp = ""
        ' The SearchResult is built with the same items array, so each record's Property array
        ' follows the order set up above.
        Dim results As Independentsoft.Webdav.Exchange.SearchResultRecord() = New Independentsoft.Webdav.Exchange.SearchResult(search, items).Record
        Dim Nydag As Integer
        Dim App1 As New Calendar.Appointment
        For Nydag = 0 To results.Length - 1 'kør alle rækker i tabellen igennem

            Dim props As Independentsoft.Webdav.Exchange.Property() = results(Nydag).Property

            If NewOutlookAppointment.Is_private_nsp = "" Then

                NewOutlookAppointment.Subject_nsp = props(1).Namespace
                NewOutlookAppointment.Subject_name = props(1).Name
                NewOutlookAppointment.body_nsp = props(2).Namespace
                NewOutlookAppointment.body_name = props(2).Name
                NewOutlookAppointment.location_nsp = props(8).Namespace
                NewOutlookAppointment.location_name = props(8).Name
                NewOutlookAppointment.dtstart_nsp = props(6).Namespace
                NewOutlookAppointment.dtstart_name = props(6).Name
                NewOutlookAppointment.dtslut_nsp = props(7).Namespace
                NewOutlookAppointment.dtslut_name = props(7).Name
                NewOutlookAppointment.Is_private_nsp = props(3).Namespace
                NewOutlookAppointment.Is_private_name = props(3).Name
                NewOutlookAppointment.reminder_nsp = props(4).Namespace
                NewOutlookAppointment.reminder_name = props(4).Name
                NewOutlookAppointment.reminderoffset_nsp = props(5).Namespace
                NewOutlookAppointment.reminderoffset_name = props(5).Name
            End If
      
            'find ud af om aftalen skal på vores planlægningsskema
            For Nydag2 = 0 To NORNETIX.PlanPersonlig.dayView1.DaysToShow - 1
                ' Dato counts forward from FraDato, so FraDato must be the day view's first
                ' visible day for appointments to land in the right columns.
                Dim Dato As Date = FraDato.AddDays(Nydag2) 'den dato vi står med nu
                Dim start2 As Date = props(6).Value
                Dim slut2 As Date = props(7).Value
                ' An end at exactly midnight is pulled back one minute so the item does not show
                ' on the following day. For example, 10 March 09:00 to 11 March 00:00 becomes 10
                ' March 23:59 and appears only on 10 March.
                If slut2 > start2 And slut2.TimeOfDay = TimeSpan.Zero Then slut2 = slut2.AddMinutes(-1)

                ' ToShortDateString turns the value into text, and the implicit conversion back to
                ' Date drops the time. The test therefore compares calendar days of the
                ' appointment against Dato.
                If Dato >= start2.ToShortDateString And Dato <= slut2.ToShortDateString Then

                    Dim start3 As Date = props(6).Value 'find aftalen start
                    ' On any day after the start day, the start is clipped to 00:01 on that day.
                    ' The date text plus the time text is parsed back into a Date.
                    If Dato > start3.ToShortDateString Then
                        start3 = Dato.AddDays(0) & " 00:01:00"
                    End If
                    ' End3 is read fresh from props(7), not from the adjusted slut2. For the 10
                    ' March 09:00 to 11 March 00:00 example, 10 March is before 11 March, so End3
                    ' becomes 10 March 23:30.
                    Dim End3 As Date = props(7).Value
                    If Dato < End3.ToShortDateString Then
                        End3 = Dato.AddDays(0) & " 23:30:00"
                    End If

                    ' A new Appointment is created for each covered day, so an item spanning three
                    ' displayed days produces three entries.
                    App1 = New Calendar.Appointment
                    App1.StartDate = start3
                    App1.EndDate = End3

                    ' Title text is "Emne:" subject, "Sted:" location, then the body, followed by
                    ' a long run of line breaks.
                    Dim titel As String = "Emne: " & props(1).Value & vbCrLf & "Sted: " & props(8).Value & vbCrLf & vbCrLf & props(2).Value & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf
                    ' Chr(255) is removed from the visible text and then used as a separator. The
                    ' marker "Outlookappointment" and the item's HRef follow the visible text, so
                    ' the HRef is the third Chr(255)-separated field.
                    App1.Title = titel.Replace(Chr(255), "") & Chr(255) & "Outlookappointment" & Chr(255) & props(9).Value
                    App1.Color = Color.Orange
                    App1.Locked = False
                    ' Entries are only appended here; this routine does not clear m_Appointments.
                    PlanPersonlig.m_Appointments.Add(App1)
                End If
  
            Next Nydag2
        Next Nydag
    End Sub
    ''' <summary>
    ''' Writes appointment lines into the month grid cells. The date range is taken from the Tag
    ''' values of the grid's first and last day cells.
    ''' </summary>
    Public Sub Udfyld_Outlook_maaned()

        ' Stops silently when ExchangeServer does not contain "http" (case-insensitive), so no
        ' session is attempted.
        If InStr(ParameterGrouddata.ExchangeServer.ToLower, "http") = 0 Then 'udfyld ikke Mdan med aftaler der ikke findes i en hjemmeside kalender
            Exit Sub
        End If
        ' The first day sits in row 1, column 1, and the last day in the final row, column 7. Tags
        ' hold day values that datetodato converts to Date and datotodate converts back.
        Dim FraDato As Integer = NORNETIX.PlanPersonlig.Monthview.Rows(1).Cells(1).Tag
        Dim TilDato As Integer = NORNETIX.PlanPersonlig.Monthview.Rows(NORNETIX.PlanPersonlig.Monthview.Rows.Count - 1).Cells(7).Tag
        Dim FraDato2 As Date = datetodato(FraDato, "")
        Dim TilDato2 As Date = datetodato(TilDato, "")

        Dim nc As New NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim session As WebdavSession = New WebdavSession(nc)
        session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim lr As Resource
        Dim mailbox As Independentsoft.Webdav.Exchange.Mailbox
        Try
            lr = New Resource(session)
            mailbox = lr.Mailbox
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' The array bound 5 gives six entries. Here StartDate is props(4) and EndDate is props(5),
        ' which are different positions from Hent_app.
        Dim items As Independentsoft.Webdav.Exchange.PropertyName() = New Independentsoft.Webdav.Exchange.PropertyName(5) {}
        items(0) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass
        items(1) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Subject
        items(2) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.Body
        items(3) = Independentsoft.Webdav.Exchange.Properties.ItemProperty.IsPrivate

        items(4) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate
        items(5) = Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate

        Dim select_Renamed As Independentsoft.Webdav.Exchange.Sql.Select = New Independentsoft.Webdav.Exchange.Sql.Select(items)
        Dim from As Independentsoft.Webdav.Exchange.Sql.From = New Independentsoft.Webdav.Exchange.Sql.From(mailbox.Calendar)
        Dim where As Independentsoft.Webdav.Exchange.Sql.Where = New Independentsoft.Webdav.Exchange.Sql.Where()

        Dim condition1 As Independentsoft.Webdav.Exchange.Sql.Condition = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.ItemProperty.ContentClass, Independentsoft.Webdav.Exchange.Sql.Operator.Equal, Independentsoft.Webdav.Exchange.ContentClassType.Appointment)


        ' The three OR groups match Hent_app's query exactly, with the range widened by one day on
        ' each side.
        Dim Condition2 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, FraDato2.AddDays(-1)) ' between begin ex
        Dim Condition3 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.LessEqual, TilDato2.AddDays(1)) ' between slut 

        Dim Condition4 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, FraDato2.AddDays(-1)) ' between begin ex
        Dim Condition5 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.Less, TilDato2.AddDays(1)) ' between slut 

        Dim Condition6 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.StartDate, Independentsoft.Webdav.Exchange.Sql.Operator.LessEqual, FraDato2)
        Dim Condition7 = New Independentsoft.Webdav.Exchange.Sql.Condition(Independentsoft.Webdav.Exchange.Properties.AppointmentProperty.EndDate, Independentsoft.Webdav.Exchange.Sql.Operator.GreatEqual, TilDato2)

        'Lav delesættet
        where.Add(condition1)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition2)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition3)

        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.Or)
        where.Add(condition1)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition4)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition5)

        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.Or)
        where.Add(condition1)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition6)
        where.Add(Independentsoft.Webdav.Exchange.Sql.LogicalOperator.[And])
        where.Add(Condition7)

        'byg hele spørgescriptet
        Dim query As Independentsoft.Webdav.Exchange.Sql.SqlQuery = New Independentsoft.Webdav.Exchange.Sql.SqlQuery(select_Renamed, from, where)

        Dim search As Independentsoft.Webdav.Exchange.MultiStatus = lr.Search(query)

        Dim results As Independentsoft.Webdav.Exchange.SearchResultRecord() = New Independentsoft.Webdav.Exchange.SearchResult(search, items).Record
        Dim Nydag As Integer
        Dim App1 As New Calendar.Appointment
        ' Dageliste starts with a comma and each day value is followed by one. Every entry is
        ' therefore enclosed in commas for the exact-match InStr test further down.
        Dim Dageliste = ","
        For Nydag = 0 To results.Length - 1 'kør alle rækker i tabellen igennem

            Dim props As Independentsoft.Webdav.Exchange.Property() = results(Nydag).Property
            'find ud af om aftalen skal på vores planlægningsskema
            Dim start2 As Date = props(4).Value
            ' Dropping the times makes Subtract count whole calendar days between the start and
            ' end dates.
            start2 = start2.ToShortDateString
            Dim slut2 As Date = props(5).Value
            slut2 = slut2.ToShortDateString
            Dim dagsaft As TimeSpan = slut2.Subtract(start2)
            ' For an appointment from 10 March to 12 March, dagsaft.Days is 2, so three day values
            ' are added. No midnight adjustment is made here, so an extra day may be listed; the
            ' per-cell check below applies the adjustment and writes nothing on that day.
            For Nydag2 = 0 To dagsaft.Days
                Dageliste += datotodate(start2.AddDays(Nydag2)) & ","
            Next

        Next
        ' Only rows 1, 3, 5 and so on are filled. The row above each one (Nyuge - 1) is where the
        ' overflow marker goes.
        For Nyuge = 1 To NORNETIX.PlanPersonlig.Monthview.Rows.Count - 1 Step 2
            For NyDag = 1 To 7
                ' Searching for ",value," matches a whole entry only, so a day value cannot match
                ' inside a longer one.
                If InStr(Dageliste, "," & NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Tag & ",") > 0 Then
                    ' For each listed cell, every result is checked again, because Dageliste
                    ' records only that some appointment touches the day.
                    For Nydag2 = 0 To results.Length - 1
                        Dim props As Independentsoft.Webdav.Exchange.Property() = results(Nydag2).Property
                        Dim start2 As Date = props(4).Value
                        Dim slut2 As Date = props(5).Value
                        ' The times are taken before the midnight adjustment, so the text shows
                        ' the stored times, such as "09:00-00:00".
                        Dim starttime = start2.ToShortTimeString
                        Dim Slutday0 = slut2.ToShortTimeString
                        ' This uses the same one-minute pull-back as Hent_app, so an appointment
                        ' ending at midnight is not counted on the next day.
                        If slut2 > start2 And slut2.TimeOfDay = TimeSpan.Zero Then slut2 = slut2.AddMinutes(-1)
                        start2 = start2.ToShortDateString
                        slut2 = slut2.ToShortDateString

                        ' The day cell is filled when its Tag lies between the appointment's start
                        ' and end days, both inclusive, compared in datotodate form.
                        If datotodate(start2) <= NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Tag And datotodate(slut2) >= NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Tag Then
                            ' The first entry in an empty cell is written without a leading line
                            ' break; later entries are added on new lines.
                            If NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Value.ToString = "" Then
                                NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Value = starttime & "-" & Slutday0 & " " & props(1).Value
                                ' Each sogtext record is row|column|text|Outlook, ended by
                                ' Chr(255), whichever branch adds the line.
                                PlanPersonlig.sogtext = PlanPersonlig.sogtext & Nyuge & "|" & Nydag & "|" & starttime & "-" & Slutday0 & " " & props(1).Value & "|" & "Outlook" & Chr(255)
                            Else
                                NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Value += vbCrLf & starttime & "-" & Slutday0 & " " & props(1).Value
                                PlanPersonlig.sogtext = PlanPersonlig.sogtext & Nyuge & "|" & Nydag & "|" & starttime & "-" & Slutday0 & " " & props(1).Value & "|" & "Outlook" & Chr(255)
                            End If

                            'nu finde ud af om der er plads til de nye poster
                            NORNETIX.PlanPersonlig.RichTextBox1.Text = NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Cells(NyDag).Value.ToString
                            ' RichTextBox1 is used as a measuring surface. It gets the cell's full
                            ' text and the column width minus 2, so its wrapping matches the cell.
                            NORNETIX.PlanPersonlig.RichTextBox1.Width = NORNETIX.PlanPersonlig.Monthview.Columns(NyDag).Width - 2
                            NORNETIX.PlanPersonlig.RichTextBox1.Height = NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Height
                            Dim tekstmaal As System.Drawing.SizeF
                            Using g As System.Drawing.Graphics = NORNETIX.PlanPersonlig.RichTextBox1.CreateGraphics
                                ' Passing the client width to MeasureString makes it wrap the
                                ' text, so the returned height covers all wrapped lines.
                                tekstmaal = g.MeasureString(NORNETIX.PlanPersonlig.RichTextBox1.Text, NORNETIX.PlanPersonlig.RichTextBox1.Font, NORNETIX.PlanPersonlig.RichTextBox1.ClientSize.Width)
                            End Using
                            ' The box height becomes the measured text height plus one pixel,
                            ' which is then compared with the grid row height.
                            NORNETIX.PlanPersonlig.RichTextBox1.Height = Convert.ToInt32(tekstmaal.Height + 1)
                            ' This runs after every added entry. A cell that is too full gets "
                            ' ******" added to the row above once.
                            If NORNETIX.PlanPersonlig.RichTextBox1.Height > NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge).Height And InStr(CStr(NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge - 1).Cells(NyDag).Value), "******") = 0 Then
                                NORNETIX.PlanPersonlig.Monthview.Rows(Nyuge - 1).Cells(NyDag).Value += " ******"
                            End If

                        End If
                    Next
                End If
            Next
        Next

    End Sub


End Module
