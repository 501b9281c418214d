''' <summary>
''' Deletes old rows from a fixed series of database tables in small batches, and only when the
''' server date is close to the local date. DeleteLogs first calls DatoHelper.HentServerDato, then
''' compares today's local date with ParameterGrouddata.ServerDate and goes on only if they differ
''' by less than two days either way. Each table then gets its own Try block, so a failure in one
''' table's delete skips the rest of that table but not the tables after it. Most tables repeat one
''' batch delete until a batch removes fewer rows than its size or a fixed batch count is reached.
''' From Nyheder onward, deletes are limited to rows whose Lnogle equals
''' ParameterGrouddata.Lokalnogle.
''' </summary>
Public Class RemoveLogs


    Public Shared Sub DeleteLogs()

        ' Runs before the two checks below read ParameterGrouddata.ServerDate.
        DatoHelper.HentServerDato()

        Dim Date1 As DateTime
        ' Now is cut to midnight on the next line, so the difference below is measured from the
        ' start of the local day.
        Date1 = Now
        Date1 = Date1.Date

        ' The TotalDays text is converted back to a number for the comparison. Example: with local
        ' midnight and a server date of yesterday at 10:00, the difference is 14 hours, or about
        ' 0.58 days, so the check passes; a server date three days earlier gives 3 and skips all
        ' deletes.
        If Date1.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString() < 2 Then

            Dim Date2 As DateTime
            Date2 = Now
            Date2 = Date2.Date

            ' This is the other side of the window, for a server date ahead of local time. A
            ' server date two days ahead at 01:00 gives about -2.04 and skips everything, so
            ' deletes only run when the two clocks agree to within two days.
            If Date2.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString() > -2 Then

                ' Each single quote is doubled so the key can sit inside the quoted Lnogle = '...'
                ' literal in the later statements.
                Dim nogleSql As String = Replace(ParameterGrouddata.Lokalnogle, "'", "''")

                Try
                    ' Removes FullLog rows older than six months, 1000 per statement, but keeps
                    ' rows whose Pages contains Kompetence or equals Adminpanel. Under SQL's NULL
                    ' rules, a row with NULL Pages matches neither condition and is kept. The
                    ' datotodate text is spliced in unquoted, so it must already be a complete SQL
                    ' date expression.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM FullLog WHERE (TimeDateForLog < " & DatoHelper.datotodate(DateTime.Now.AddMonths(-6)) & ") and Pages not LIKE '%Kompetence%' and Pages <>  'Adminpanel' ", "", Nothing, True, "")
                    ' The loop stops as soon as a batch deletes anything other than exactly 1000
                    ' rows. It allows 501 more batches, so one run removes at most 502 × 1000 =
                    ' 502,000 rows here. The cutoff is recomputed from DateTime.Now on every call.
                    For i As Integer = 0 To 500
                        ' The loop depends on SQL_command returning the affected row count. Any
                        ' other value, including a short final batch, ends the loop.
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM FullLog WHERE (TimeDateForLog < " & DatoHelper.datotodate(DateTime.Now.AddMonths(-6)) & ") and Pages not LIKE '%Kompetence%' and Pages <>  'Adminpanel'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' This second FullLog delete has a five-year cutoff and no Pages filter, so it
                    ' also reaches the Kompetence and Adminpanel rows kept above. It runs once
                    ' with no loop, so a single call removes at most 1000 such rows.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM FullLog WHERE (TimeDateForLog < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ")  ", "", Nothing, True, "")
                Catch ex As Exception
                End Try

                Try
                    ' InsideHtmlpic, Mail and the tables after them use a loop of 0 To 50. That
                    ' allows 51 batches after the first, so one call removes at most 52 × 1000 =
                    ' 52,000 rows per table.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   InsideHtmlpic WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ")", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   InsideHtmlpic WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ")", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' Like FullLog and InsideHtmlpic, this delete has no Lnogle condition, so it
                    ' acts on every matching row in the table.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Mail WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ")", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Mail WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ")", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' From here on, every statement also requires Lnogle to equal the escaped
                    ' local key.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Nyheder WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Nyheder WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' PDFplaner has the shortest cutoff, one year, and the smallest batches, 10
                    ' rows. With up to 502 batches, one call removes at most 5,020 rows.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (10) FROM   PDFplaner WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-1)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 500
                        ' The exit test compares against 10, matching the TOP (10) in the
                        ' statement. The two numbers must change together, or the loop ends after
                        ' the first batch.
                        If antal <> 10 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (10) FROM   PDFplaner WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-1)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' PlanRelease is aged by its UgeplanDat column, not Dato. It uses the same
                    ' 10-row batches and 502-batch limit as PDFplaner, with a five-year cutoff.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (10) FROM   PlanRelease WHERE (UgeplanDat < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 500
                        If antal <> 10 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (10) FROM   PlanRelease WHERE (UgeplanDat < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' This and the tables after it follow one pattern: a five-year cutoff on Dato,
                    ' the Lnogle key, 1000-row batches and at most 52 batches per call.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Comment WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Comment WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Fejl_Accept WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Fejl_Accept WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Forspoergsel WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_Forspoergsel WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' WishPlanTekst is cleared before WishPlan. Each block runs only after the
                    ' previous one has finished or failed.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   WishPlanTekst WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   WishPlanTekst WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   WishPlan WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   WishPlan WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Vedhaft WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Vedhaft WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtsedler WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtsedler WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' Vagtersalgtilbyd and VagtersalgIkkeInt run before Vagtersalg. A failure in
                    ' one of them does not stop the later Vagtersalg delete.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtersalgtilbyd WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtersalgtilbyd WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   VagtersalgIkkeInt WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   VagtersalgIkkeInt WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtersalg WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Vagtersalg WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Undervisning WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Undervisning WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' Ugeplan_MTT_andringer_Tekst is the last table. Any exception here is caught
                    ' and dropped like the others, so DeleteLogs gives its caller no sign that a
                    ' delete failed.
                    Dim antal As Integer = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_MTT_andringer_Tekst WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    For i As Integer = 0 To 50
                        If antal <> 1000 Then Exit For
                        antal = connect_db.SQL_command("DELETE TOP (1000) FROM   Ugeplan_MTT_andringer_Tekst WHERE (Dato < " & DatoHelper.datotodate(DateTime.Now.AddYears(-5)) & ") and Lnogle = '" & nogleSql & "'", "", Nothing, True, "")
                    Next
                Catch ex As Exception
                End Try

            End If

        End If


    End Sub
End Class
