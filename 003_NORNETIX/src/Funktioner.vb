' Draws a strip of booking slots for a room onto a bitmap, and answers two questions about a room
' for the date selected in LokaleBooking.Datepicker. Ledig_Rum checks whether the room's
' Lokalettilhorer value appears in the plan cells listed for the room. Hvilken_Funktion lists the
' admin names whose plan cell holds that value. Both read the room's Rumplanoprettet row by Id1
' first, then read Ugeplan rows for the selected date, and every query passes Lnogle as a
' parameter set to Lokalnogle or an empty string. The helpers rely on the LokaleBooking form's
' pens, date picker and TekstAuto box.
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Module Funktioner

    ''' <summary>
    ''' Draws one vertical line from y=0 to 18 for each index 83 to 227 of the comma list, at x =
    ''' (i-83)*2+1, so index 83 lands at x=1 and 227 at x=289. bookinger must hold at least 228
    ''' entries or b(i) throws. The passed bitmap is drawn on and returned as the same object.
    ''' </summary>
    Public Function Make_bmp_dayview_booking_for_room(bmp1 As Object, bookinger As String, BookingNr As Integer) As Bitmap

        Dim b() As String
        b = bookinger.Split(CChar(","))

        Dim g As Graphics
        g = Graphics.FromImage(bmp1)
        Dim i As Integer
        While i < 288
            If i > 82 And i < 228 Then

                Dim i1 As Integer
                i1 = i - 83

                If b(i) <> "0" Then
                    ' The test is true for even i, so adjacent booked slots alternate between pen1
                    ' and pen1_1.
                    If (i / 2) = Int(i / 2) Then
                        g.DrawLine(LokaleBooking.pen1, 0 + (i1 * 2) + 1, 0, 0 + (i1 * 2) + 1, 18)
                    Else
                        g.DrawLine(LokaleBooking.pen1_1, 0 + (i1 * 2) + 1, 0, 0 + (i1 * 2) + 1, 18)
                    End If
                End If

                If b(i) = "0" Then
                    g.DrawLine(LokaleBooking.pen2, 0 + (i1 * 2) + 1, 0, 0 + (i1 * 2) + 1, 18)
                End If

                ' Wrapping both sides in pipes matches whole tokens only: for entry "12|7" and
                ' BookingNr 7, "|12|7|" contains "|7|", but BookingNr 1 does not match. A match
                ' draws pen3 over the line already drawn for that slot.
                If InStr("|" & b(i) & "|", "|" & BookingNr & "|") > 0 Then
                    g.DrawLine(LokaleBooking.pen3, 0 + (i1 * 2) + 1, 0, 0 + (i1 * 2) + 1, 18)
                End If

            End If

            i += 1
        End While

        ' Each label is a tick mark drawn at y=13 with its number just under it at y=16.
        Dim fnt As New Font("Verdana", 8, FontStyle.Bold)
        g.DrawString("'", fnt, Brushes.Black, 21, 13)
        g.DrawString("8", fnt, Brushes.Black, 19, 16)


        g.DrawString("'", fnt, Brushes.Black, 117, 13)
        g.DrawString("12", fnt, Brushes.Black, 110, 16)

        g.DrawString("'", fnt, Brushes.Black, 141, 13)
        g.DrawString("13", fnt, Brushes.Black, 135, 16)

        g.DrawString("'", fnt, Brushes.Black, 213, 13)
        g.DrawString("16", fnt, Brushes.Black, 207, 16)

        i = 0
        fnt.Dispose()
        g.Dispose()
        Make_bmp_dayview_booking_for_room = bmp1

    End Function

    Sub LokaleBooking_TekstAuto_scrol_to_last_line()

        ' Clearing the selection before moving the caret to the text end lets ScrollToCaret bring
        ' the last line into view.
        LokaleBooking.TekstAuto.SelectionLength = 0
        LokaleBooking.TekstAuto.SelectionStart = LokaleBooking.TekstAuto.Text.Length
        LokaleBooking.TekstAuto.ScrollToCaret()
        LokaleBooking.TekstAuto.Refresh()

    End Sub

    ''' <summary>
    ''' Returns "Ledig" or "Optaget", "???" if reading the plan cells fails, and Nothing when
    ''' Fravarende or Lokalettilhorer is empty. An empty Lokaler table makes Rows(0) throw out of
    ''' the function, while the Finally still closes the connection.
    ''' </summary>
    Public Function Ledig_Rum(Lokale As Integer)

        Dim Conn As New SqlConnection
        Conn.ConnectionString = DatoHelper.conn(0)
        Conn.Open()
        Try
        Dim Rumplandata As New DataSet
        Dim SQL As String
        Dim Lokaledata As New DataSet

        SQL = "SELECT * FROM Rumplanoprettet where Id1 = " & Lokale & " and Lnogle = @Lnogle"
        Dim adapter As New SqlDataAdapter(SQL, Conn)
        adapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        adapter.Fill(Lokaledata, "Lokaler")

        Dim fravar() As String
        Dim Lokale1 As String
        Dim planNr As Integer
        Dim Planer As String = ""
        Dim i As Integer = 0

        Dim fravarende As String = Lokaledata.Tables("Lokaler").Rows(0)("Fravarende").ToString

        If fravarende <> "" Then

            If Lokaledata.Tables("Lokaler").Rows(0)("Lokalettilhorer").ToString.Replace("-", "") <> "" Then

                ' Fravarende holds dash-separated plan|column pairs with one extra character at
                ' each end; "-3|5-4|2-" trims to "3|5-4|2" and yields pairs "3|5" and "4|2",
                ' giving columns "r5,r2" and plans "3,4" below.
                fravar = fravarende.Substring(1, fravarende.Length - 2).Split(CChar("-"))

                'Tjek om rummet er ledigt

                Lokale1 = ""
                While i < fravar.Count
                    Dim s As String() = fravar(i).Split(CChar("|"))
                    Lokale1 &= "r" & s(1) & ","
                    ' Planer collects the plan of each pair, so each column is read from its own
                    ' plan's row.
                    planNr = CInt(s(0))
                    Planer &= planNr & ","
                    i += 1
                End While
                ' Dropping the trailing comma leaves valid SELECT and IN lists; Split always
                ' returns at least one element, so both strings are non-empty here.
                Lokale1 = Lokale1.Substring(0, Lokale1.Length - 1)
                Planer = Planer.Substring(0, Planer.Length - 1)

                SQL = "SELECT Aplan, " & Lokale1 & " FROM Ugeplan where Dato = " & DatoHelper.datotodate(LokaleBooking.Datepicker.SelectionStart.ToShortDateString) & " and Lnogle = @Lnogle and Aplan IN (" & Planer & ")"

                Dim adapter1 As New SqlDataAdapter(SQL, Conn)
                adapter1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
                adapter1.Fill(Rumplandata, "Plan")

                ' The rest only reads the filled DataSet, so the connection can close now; the
                ' second Close in Finally has no further effect.
                Conn.Close()

                Dim Søgestreng As String
                Søgestreng = ""

                i = 0

                Try

                    While i < fravar.Count
                        Dim s As String() = fravar(i).Split(CChar("|"))
                        Lokale1 = "r" & s(1)
                        ' Select finds the row for this pair's own plan; if that plan has no row,
                        ' (0) throws and the Catch returns "???". Cells from all pairs are joined
                        ' into one search string.
                        Søgestreng &= Rumplandata.Tables("Plan").Select("Aplan = " & CInt(s(0)))(0)(Lokale1).ToString
                        i += 1
                    End While

                    ' The value is searched for in square brackets with dashes removed, so "-15-"
                    ' looks for "[15]" and does not match "[150]".
                    If InStr(Søgestreng, "[" & Lokaledata.Tables("Lokaler").Rows(0)("Lokalettilhorer").ToString.Replace("-", "") & "]") > 0 Then
                        Ledig_Rum = "Ledig"
                    Else
                        Ledig_Rum = "Optaget"
                    End If

                Catch ex As Exception
                    Ledig_Rum = "???"

                End Try

            End If

        End If

        Finally
            Conn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns the value DatoHelper.Id1toID gives for the Lokalettilhorer user plus a space,
    ''' followed by the Navn of each admin row whose column in the day's plan contains that user in
    ''' brackets, joined by " / ". Returns Nothing when Lokalettilhorer is empty or "-", or when an
    ''' in-range plan has no Ugeplan row for the date.
    ''' </summary>
    Public Function Hvilken_Funktion(Lokale As Integer)

        Dim Conn As New SqlConnection
        Conn.ConnectionString = DatoHelper.conn(0)
        Conn.Open()
        Dim plan As New DataSet
        Dim brugerdata As New DataSet
        Dim Rumplandata As New DataSet
        Dim f1 As Integer
        Dim SQL As String = ""
        Dim fravarende2 As String = ""
        Dim Lokaledata As New DataSet

        SQL = "SELECT * FROM Rumplanoprettet where Id1 = " & Lokale & " and Lnogle = @Lnogle"

        Dim adapter2 As New SqlDataAdapter(SQL, Conn)
        adapter2.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
        adapter2.Fill(Lokaledata, "Lokaler")

        Try
            Dim Lokalerumnr As String = Lokaledata.Tables("Lokaler").Rows(0)("Lokalettilhorer").ToString
            ' Jumping to hopper skips assigning the result, so the caller gets Nothing.
            If Lokalerumnr = "-" Or Lokalerumnr = "" Then Conn.Close() : GoTo hopper
            Lokalerumnr = Lokalerumnr.Replace("-", "")

            SQL = "SELECT top 1 Id1, Plan_Ansat FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID  where Id1 = @Id1 and Lnogle = @Lnogle"
            Dim adapter1 As New SqlDataAdapter(SQL, Conn)
            adapter1.SelectCommand.Parameters.AddWithValue("@Id1", Lokalerumnr)
            adapter1.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
            adapter1.Fill(brugerdata, "bruger")

            ' The result is seeded before the plans are scanned, so with no matches it still holds
            ' the ID and a trailing space.
            fravarende2 = DatoHelper.Id1toID(Lokalerumnr, "") & " "
            Dim brugerplaner As String = brugerdata.Tables("bruger").Rows(0)("Plan_Ansat").ToString
            ' Plan_Ansat loses its first character when longer than two characters; it is then
            ' split by commas into plan|from|to entries.
            If brugerplaner.Length > 2 Then brugerplaner = brugerplaner.Substring(1, brugerplaner.Length - 1)
            Dim s1 As String() = brugerplaner.Split(CChar(","))

            For Each brugerplan1 In s1

                Dim s As String() = brugerplan1.Split(CChar("|"))

                If s(0) = "" Then Continue For

                ' Only plans whose from-to range includes the selected date are read.
                If s(1) <= DatoHelper.datotodate(LokaleBooking.Datepicker.SelectionStart.ToShortDateString) And s(2) >= DatoHelper.datotodate(LokaleBooking.Datepicker.SelectionStart.ToShortDateString) Then

                    SQL = "SELECT TOP 1 * FROM Ugeplan where Dato = " & DatoHelper.datotodate(LokaleBooking.Datepicker.SelectionStart.ToShortDateString) & " and Lnogle = @Lnogle and Aplan = @Aplan"

                    Dim adapter As New SqlDataAdapter(SQL, Conn)
                    adapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))
                    adapter.SelectCommand.Parameters.AddWithValue("@Aplan", s(0))
                    Rumplandata.Clear()
                    adapter.Fill(Rumplandata, "Plan")

                    ' A missing week-plan row for any in-range plan ends the function with
                    ' Nothing, discarding names collected from earlier plans.
                    If Rumplandata.Tables("Plan").Rows.Count = 0 Then
                        Conn.Close()
                        GoTo hopper
                    End If


                    SQL = "SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle"
                    Dim adapter3 As New SqlDataAdapter(SQL, Conn)
                    adapter3.SelectCommand.Parameters.AddWithValue("@Aplan", s(0))
                    adapter3.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lokalnogle, ""))

                    adapter3.Fill(plan, "Admin")

                    While f1 < plan.Tables("Admin").Rows.Count

                        ' Each admin row's Nr picks column "r" & Nr in the day's plan row; a cell
                        ' containing "[user]" appends that row's Navn and " / ".
                        If InStr(Rumplandata.Tables("Plan").Rows(0)("r" & plan.Tables("Admin").Rows(f1)("Nr")).ToString, "[" & Lokalerumnr & "]") <> 0 Then

                            fravarende2 = fravarende2 & plan.Tables("Admin").Rows(f1)("Navn").ToString & " / "

                        End If

                        f1 += 1

                    End While

                End If

            Next
            ' Removes the separator after the last name.
            If fravarende2.EndsWith(" / ") Then fravarende2 = fravarende2.Substring(0, fravarende2.Length - 3)

        Catch ex As Exception

        End Try

        ' Errors inside the Try are swallowed, so after one the connection is closed here and the
        ' names gathered before the error are returned.
        Conn.Close()

        Hvilken_Funktion = fravarende2

hopper:

    End Function

End Module
