' Reads calendar items from an Exchange server over EWS and places them in two views of the
' PlanPersonlig form. Hent_app adds orange, unlocked Calendar.Appointment entries to
' m_Appointments for the day view, one per item per shown day that it covers.
' Udfyld_Outlook_maaned writes time and subject lines into the cells of the Monthview grid. Both
' routines build their own Exchange.Service from ParameterGrouddata and take their day range from
' their arguments or from the grid's cell Tags. Errors during the fetch and fill are shown in a
' message box instead of being thrown.
Imports Independentsoft
Module Get_kalender_EWS
    ''' <summary>
    ''' Fetches a calendar view one day wider on each side than FraDato to TilDato. It then tests
    ''' each item against each of the DaysToShow days starting at FraDato, so DaysToShow, not
    ''' TilDato, decides which days get filled. It also leaves the NewOutlookAppointment fields
    ''' holding the values of the last item read.
    ''' </summary>
    Sub Hent_app(ByRef FraDato As Date, ByVal TilDato As Date)

        Dim userExchange As New Exchange.Service

        ' With WindowsAuthentication the process's default credentials are used. Otherwise the
        ' password is paired with OutlookLoginUsername, or with the logged-on user's ExchangeEmail
        ' when the server version is Office365.
        If ParameterGrouddata.LoginMetodeAD = "WindowsAuthentication" Then
            Dim credentials As Net.ICredentials = Net.CredentialCache.DefaultCredentials
            userExchange = New Exchange.Service(ParameterGrouddata.EWS_server, credentials)
        Else
            Dim credential As New System.Net.NetworkCredential(ParameterGrouddata.OutlookLoginUsername, ParameterGrouddata.LoginPassword)
            If ParameterGrouddata.EWS_server_version = "Office365" Then
                credential = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, ParameterGrouddata.LoginPassword)
            End If
            userExchange = New Exchange.Service(ParameterGrouddata.EWS_server, credential)
        End If

        ' For Office365 RequestServerVersion is left at the value the new Service starts with. Any
        ' other setting goes through GetEWSVersion.
        If ParameterGrouddata.EWS_server_version <> "Office365" Then
            userExchange.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)
        End If


        Dim startCompare As New Exchange.IsGreaterThan(Exchange.AppointmentPropertyPath.StartTime, FraDato.AddDays(-1))
        Dim endCompare As New Exchange.IsLessThan(Exchange.AppointmentPropertyPath.StartTime, TilDato.AddDays(1))
        Dim start1Compare As New Exchange.IsGreaterThan(Exchange.AppointmentPropertyPath.EndTime, FraDato.AddDays(-1))
        Dim end1Compare As New Exchange.IsLessThanOrEqualTo(Exchange.AppointmentPropertyPath.EndTime, TilDato.AddDays(1))
        Dim IsLessThanStartCompare As New Exchange.IsLessThan(Exchange.AppointmentPropertyPath.StartTime, FraDato)
        Dim IsGreaterThanEndCompare As New Exchange.IsGreaterThan(Exchange.AppointmentPropertyPath.EndTime, TilDato)

        Dim IsBetweenAnd1 As New Exchange.And(startCompare, endCompare)
        Dim IsBetweenAnd2 As New Exchange.And(start1Compare, end1Compare)
        Dim IsBetweenAnd3 As New Exchange.And(IsLessThanStartCompare, IsGreaterThanEndCompare)

        Dim BetweenAndOr As New Exchange.Or(IsBetweenAnd1, IsBetweenAnd2)

        Dim IsBetweenOr As New Exchange.Or(BetweenAndOr, IsBetweenAnd3)


        ' The view spans one extra day before FraDato and after TilDato, so items crossing the
        ' range edges are still returned and are clipped per day below.
        Dim view As New Exchange.CalendarView(FraDato.AddDays(-1), TilDato.AddDays(1))

        Try
            ' Any failure during the fetch or the loop ends the fill and is shown in a message.
            ' Appointments added before the failure stay in m_Appointments.
            Dim findItemResponse As Exchange.FindItemResponse = userExchange.FindItem(Exchange.StandardFolder.Calendar, Exchange.AppointmentPropertyPath.AllPropertyPaths, view)
            ' Clearing Is_private_nsp makes the check below true for every item in this loop. The
            ' NewOutlookAppointment fields are therefore overwritten per item and end with the
            ' last item's values.
            NewOutlookAppointment.Is_private_nsp = ""
            Dim app As New Calendar.Appointment
            For i As Integer = 0 To findItemResponse.Items.Count - 1
                Dim appointment As Exchange.Appointment = findItemResponse.Items(i)
                If NewOutlookAppointment.Is_private_nsp = "" Then
                    NewOutlookAppointment.Subject_name = appointment.Subject
                    ' Body.Text is used when a Body object is present; otherwise the plain-text
                    ' body is taken.
                    If Not appointment.Body Is Nothing Then
                        NewOutlookAppointment.body_name = appointment.Body.Text
                    Else
                        NewOutlookAppointment.body_name = appointment.BodyPlainText
                    End If

                    NewOutlookAppointment.location_name = appointment.Location
                    NewOutlookAppointment.dtstart_name = appointment.StartTime
                    NewOutlookAppointment.dtslut_name = appointment.EndTime
                    NewOutlookAppointment.Is_private_name = appointment.IsPrivate
                    NewOutlookAppointment.reminder_name = appointment.ReminderIsSet
                    NewOutlookAppointment.reminderoffset_name = appointment.ReminderMinutesBeforeStart
                End If

                ' Each item is checked against every shown day, so a multi-day item yields one
                ' Calendar.Appointment per day it touches.
                For datoi As Integer = 0 To PlanPersonlig.dayView1.DaysToShow - 1
                    Dim dato As Date = FraDato.AddDays(datoi)
                    ' Both sides are compared as dates without time of day: the short date string
                    ' converts back to midnight. A day qualifies when it lies between the item's
                    ' start date and end date, inclusive; an item ending at 00:00 does not reach that day.
                    If dato >= appointment.StartTime.ToShortDateString And dato <= appointment.EndTime.ToShortDateString And (dato < appointment.EndTime Or dato = appointment.StartTime) Then
                        Dim dtstart As Date = appointment.StartTime
                        ' On days after the item's first day the segment starts at 00:01, and on
                        ' days before its last day it ends at 23:30. Example: an item from Monday
                        ' 14:00 to Wednesday 10:00, with FraDato on Monday, gives Monday
                        ' 14:00-23:30, Tuesday 00:01-23:30 and Wednesday 00:01-10:00. The new time
                        ' is built by joining the date's text with a time string and converting
                        ' back, so it depends on the current culture's date format.
                        If dato > dtstart.ToShortDateString Then
                            dtstart = dato.AddDays(0) & " 00:01:00"
                        End If
                        Dim dtslut As Date = appointment.EndTime
                        If dato < dtslut.ToShortDateString Then
                            dtslut = dato.AddDays(0) & " 23:30:00"
                        End If

                        app = New Calendar.Appointment
                        app.StartDate = dtstart
                        app.EndDate = dtslut
                        Dim apptitle As String = "Emne: " & appointment.Subject & vbNewLine & "Sted: " & appointment.Location & vbNewLine & vbNewLine & appointment.BodyPlainText & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine &
                        vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine &
                        vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine &
                        vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine &
                        vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine
                        ' The title holds the display text, then Chr(255), the marker
                        ' Outlookappointment, Chr(255) and the item id. Chr(255) is stripped from
                        ' the display text, so the two separators added here are the only ones
                        ' before the id.
                        app.Title = apptitle.Replace(Chr(255), "") & Chr(255) & "Outlookappointment" & Chr(255) & appointment.ItemId.ToString
                        app.Color = Color.Orange
                        app.Locked = False
                        ' Each segment is appended to the form's m_Appointments list. This method
                        ' does not clear the list first, so earlier entries remain.
                        PlanPersonlig.m_Appointments.Add(app)
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the month grid only when EWS is enabled. It works in two passes: first it collects the
    ''' day codes covered by any item, then, for each day cell whose Tag is among them, it lists
    ''' every item that spans that day.
    ''' </summary>
    Sub Udfyld_Outlook_maaned()
        If ParameterGrouddata.EWS = True Then
            Dim userExchange As New Exchange.Service

            If ParameterGrouddata.LoginMetodeAD = "WindowsAuthentication" Then
                Dim credentials As Net.ICredentials = Net.CredentialCache.DefaultCredentials
                userExchange = New Exchange.Service(ParameterGrouddata.EWS_server, credentials)
            Else
                Dim credential As New System.Net.NetworkCredential(ParameterGrouddata.OutlookLoginUsername, ParameterGrouddata.LoginPassword)
                If ParameterGrouddata.EWS_server_version = "Office365" Then
                    credential = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, ParameterGrouddata.LoginPassword)
                End If
                userExchange = New Exchange.Service(ParameterGrouddata.EWS_server, credential)
            End If

            If ParameterGrouddata.EWS_server_version <> "Office365" Then
                userExchange.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)
            End If
            ' The date range comes from the Tag of cell 1 in row 1 and of cell 7 in the grid's
            ' last row, converted by DatoHelper.datetodato.
            Dim ugelinje As Integer = PlanPersonlig.Monthview.Rows(1).Cells(1).Tag
            Dim sidstelinje As Integer = PlanPersonlig.Monthview.Rows(PlanPersonlig.Monthview.Rows.Count - 1).Cells(7).Tag

            Dim StartDate As Date = DatoHelper.datetodato(ugelinje, "")
            Dim Enddate As Date = DatoHelper.datetodato(sidstelinje, "")

            ' The restriction keeps only items that start on or after StartDate and end no later
            ' than the day after Enddate. Items that overlap the grid edges from outside are
            ' therefore left out.
            Dim startCompare As New Exchange.IsGreaterThanOrEqualTo(Exchange.AppointmentPropertyPath.StartTime, StartDate)
            Dim endCompare As New Exchange.IsLessThanOrEqualTo(Exchange.AppointmentPropertyPath.EndTime, Enddate.AddDays(1))
            Dim IsBetweenAnd As New Exchange.And(startCompare, endCompare)

            Try
                Dim findItemResponse As Exchange.FindItemResponse = userExchange.FindItem(Exchange.StandardFolder.Calendar, Exchange.AppointmentPropertyPath.AllPropertyPaths, IsBetweenAnd)
                Dim app As New Calendar.Appointment
                ' dage is a comma-delimited list that starts and ends with a comma, so a lookup of
                ' ",code," matches whole day codes only. Example: an item from the 3rd 09:00 to
                ' the 5th 10:00 gives mellem.Days = 2 and adds the codes of the 3rd, 4th and 5th.
                ' Duplicate codes only make the string longer.
                Dim dage As String = ","
                For i As Integer = 0 To findItemResponse.Items.Count - 1
                    Dim appointment As Exchange.Appointment = findItemResponse.Items(i)
                    Dim dtstart As Date = appointment.StartTime
                    dtstart = dtstart.ToShortDateString
                    Dim dtslut As Date = appointment.EndTime
                    dtslut = dtslut.ToShortDateString
                    Dim mellem As TimeSpan = dtslut.Subtract(dtstart)
                    For dtotal As Integer = 0 To mellem.Days
                        dage += DatoHelper.datotodate(dtstart.AddDays(dtotal)) & ","
                    Next
                Next
                ' Only the odd rows from 1 upward are scanned as day rows, with columns 1 to 7 as
                ' the day cells. The row above each one (i - 1) receives the overflow marker.
                For i As Integer = 1 To PlanPersonlig.Monthview.Rows.Count - 1 Step 2
                    Dim e As Integer = 1
                    Do
                        If InStr(dage, "," & PlanPersonlig.Monthview.Rows(i).Cells(e).Tag & ",") > 0 Then
                            For j As Integer = 0 To findItemResponse.Items.Count - 1
                                Dim appointment As Exchange.Appointment = findItemResponse.Items(j)
                                Dim dtstart As Date = appointment.StartTime
                                Dim dtslut As Date = appointment.EndTime
                                Dim tidstart As String = dtstart.ToShortTimeString
                                Dim tidslut As String = dtslut.ToShortTimeString
                                ' The time labels are taken first. Then an item ending exactly at
                                ' midnight is moved back one minute so it is not shown on the
                                ' following day. For example, 22:00 Monday to 00:00 Tuesday is
                                ' listed only on Monday, still labelled with the unshifted times.
                                If dtslut > dtstart And dtslut.TimeOfDay = TimeSpan.Zero Then dtslut = dtslut.AddMinutes(-1)
                                dtstart = dtstart.ToShortDateString
                                dtslut = dtslut.ToShortDateString

                                If DatoHelper.datotodate(dtstart) <= PlanPersonlig.Monthview.Rows(i).Cells(e).Tag And DatoHelper.datotodate(dtslut) >= PlanPersonlig.Monthview.Rows(i).Cells(e).Tag Then
                                    ' An empty cell gets the entry as its value; otherwise the
                                    ' entry is appended on a new line. In both cases sogtext gains
                                    ' row|column|text|Outlook followed by Chr(255).
                                    If PlanPersonlig.Monthview.Rows(i).Cells(e).Value.ToString = "" Then
                                        PlanPersonlig.Monthview.Rows(i).Cells(e).Value = tidstart & "-" & tidslut & " " & appointment.Subject
                                        PlanPersonlig.sogtext += i & "|" & e & "|" & tidstart & "-" & tidslut & " " & appointment.Subject & "|Outlook" & Chr(255)
                                    Else
                                        PlanPersonlig.Monthview.Rows(i).Cells(e).Value += vbNewLine & tidstart & "-" & tidslut & " " & appointment.Subject
                                        PlanPersonlig.sogtext += i & "|" & e & "|" & tidstart & "-" & tidslut & " " & appointment.Subject & "|Outlook" & Chr(255)
                                    End If
                                    ' RichTextBox1 serves as a measuring aid. Its text is the
                                    ' cell's full text and its width is the column width less 2,
                                    ' and MeasureString wraps the text to that width to find the
                                    ' height it needs.
                                    PlanPersonlig.RichTextBox1.Text = PlanPersonlig.Monthview.Rows(i).Cells(e).Value.ToString
                                    PlanPersonlig.RichTextBox1.Width = PlanPersonlig.Monthview.Columns(e).Width - 2
                                    PlanPersonlig.RichTextBox1.Height = PlanPersonlig.Monthview.Rows(i).Height
                                    Dim Totlinjer As SizeF
                                    Using g As Graphics = PlanPersonlig.RichTextBox1.CreateGraphics
                                        Totlinjer = g.MeasureString(PlanPersonlig.RichTextBox1.Text, PlanPersonlig.RichTextBox1.Font, PlanPersonlig.RichTextBox1.ClientSize.Width)
                                    End Using
                                    PlanPersonlig.RichTextBox1.Height = Convert.ToInt32(Totlinjer.Height + 1)
                                    ' When the wrapped text is taller than the row, " ******" is
                                    ' appended to the cell in the row above. This happens once
                                    ' only, because the InStr check skips a cell that already has
                                    ' it.
                                    If PlanPersonlig.RichTextBox1.Height > PlanPersonlig.Monthview.Rows(i).Height And InStr(CStr(PlanPersonlig.Monthview.Rows(i - 1).Cells(e).Value), "******") = 0 Then
                                        PlanPersonlig.Monthview.Rows(i - 1).Cells(e).Value += " " & "******"
                                    End If
                                End If
                            Next
                        End If
                        e += 1
                    Loop Until e > 7
                Next
            Catch ex As Exception
                ' Any exception ends the fill, but cells and sogtext entries written before it are
                ' kept.
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
End Module
