''' <summary>
''' Deactivates, anonymises and retires old records for the current local key in
''' ParameterGrouddata.Lokalnogle. DeleteUsers loads the active Bruger_planer rows into a DataSet,
''' edits the plan strings and the Aktive fields in memory, and writes everything back in one
''' adapter Update. DeletePerson5Yearsback and RemoveUgeplaner.SletUgeplaner5aartilbage send their
''' SQL straight through connect_db. Both run only when the local clock is within two days of the
''' server date, and both use the same Monday cutoff. DeleteUsers sets Aktive to 3, and
''' DeletePerson5Yearsback selects rows with Aktive 3 or 4, so a user deactivated here can be
''' anonymised once its Log value is older than that cutoff.
''' </summary>
Public Class RemovePerson

    ''' <summary>
    ''' Runs only when ParameterGrouddata.Inst is empty. A user is deactivated only if they have no
    ''' future plan, were created more than two months ago, were activated more than two months ago,
    ''' and their Bruger_a name does not contain "admin".
    ''' </summary>
    Public Shared Sub DeleteUsers()
        'Denne er egentlig ikke slet, men bruges i stedet til der bliver der god plads i Bruger_planer, derfor bliver en bruger sat til aktive 2 -2 måneder ud i året
        If ParameterGrouddata.Inst = "" Then
            ' The dates are compared as short-date strings. If the stored server date is within
            ' two days of today, the work goes ahead without a refresh. Otherwise the server date
            ' is fetched again, and the work goes ahead only if it now equals today exactly.
            If ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString Then
                If ParameterGrouddata.ServerDate <> Date.Now.AddDays(1).ToShortDateString Then
                    If ParameterGrouddata.ServerDate <> Date.Now.AddDays(2).ToShortDateString Then
                        If ParameterGrouddata.ServerDate <> Date.Now.AddDays(-1).ToShortDateString Then
                            If ParameterGrouddata.ServerDate <> Date.Now.AddDays(-2).ToShortDateString Then
                                DatoHelper.HentServerDato()
                                If ParameterGrouddata.ServerDate <> Date.Now.ToShortDateString Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If


            Dim SQL, UgeDel2 As String

            Dim conn As New SqlClient.SqlConnection
            conn.ConnectionString = DatoHelper.conn(0)
            ' The connection is opened outside the Try, so a failed Open skips the Finally. Once
            ' the connection is open, the Finally always closes it.
            conn.Open()
            Try

            Dim ddus, dds, ds3 As New DataSet

            Dim dtp As New SqlClient.SqlCommandBuilder

            SQL = "SELECT * FROM Bruger_planer where Aktive = 1 and Lnogle = @Lnogle   "

            Dim da6 As New SqlClient.SqlDataAdapter(SQL, conn)
            da6.SelectCommand.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
            da6.Fill(dds, "Bruger")
            ' The command builder makes the UPDATE command that the final da6.Update uses to write
            ' the edited Aktive, Aktiveret and Plan_Ansat values back to Bruger_planer.
            dtp = New SqlClient.SqlCommandBuilder(da6)
            UgeDel2 = Plan_funk.FindActivePlans()


            For i = 0 To dds.Tables("Bruger").Rows.Count - 1

                Dim IDD As Double = dds.Tables("Bruger").Rows(i).Item("UserId").ToString


                Dim fremtidigePlaner As String = ""

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Her må jeg altså gå hele Planer_ansat igennem, og se om der er nye planer
                For f1 As Integer = 1 To 99
                    ' UgeDel2 holds plan ids wrapped in dashes. If UgeDel2 is "-3-12-", then plan
                    ' 3 matches "-3-", and plan 1 does not match, because "-1-" does not appear
                    ' inside "-12-".
                    If InStr(UgeDel2, "-" & f1.ToString & "-") > 0 Then
                        ' Each active plan on which the user is employed in the future adds its
                        ' plan name to fremtidigePlaner. Any non-empty result keeps the user
                        ' active.
                        If Plan_funk.Ansat_I_Fremtid_Som_Fast_Timelønnede_Paa_Min_1_Plan_UdenAutomatiskoprettelse(f1.ToString, dds.Tables("Bruger").Rows(i).Item("Plan_Ansat").ToString) = "Ja" Then
                            fremtidigePlaner = fremtidigePlaner + (DatoHelper.Id2Plan(f1.ToString) & vbNewLine)

                        End If


                        'di plan 84-85 samt 85_86 - og de må altså ikke bruges
                    End If
                Next

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ds3.Reset()
                'Måske der skal checkes om der er en forælder ?

                Dim SQLBruger As String = "SELECT Top 1 * FROM Bruger_a where Id1 = @Id1"
                Dim bru As New SqlClient.SqlDataAdapter(SQLBruger, conn)
                ' Each Bruger_planer row needs a Bruger_a row for its FatherID. If none exists,
                ' the row is skipped.
                bru.SelectCommand.Parameters.AddWithValue("@Id1", dds.Tables("Bruger").Rows(i).Item("FatherID"))
                ' ds3 is reset before each row, so the "Bruger1" table holds only this row's
                ' Bruger_a record.
                bru.Fill(ds3, "Bruger1")
                If ds3.Tables("Bruger1").Rows.Count = 0 Then Continue For

                ' An empty Log is filled with a fixed early value, which makes the creation date
                ' old enough to pass the two-month check. The change is made only in ds3, which is
                ' never saved.
                If ds3.Tables("Bruger1").Rows(0).Item("Log").ToString = "" Then ds3.Tables("Bruger1").Rows(0).Item("Log") = "20100101"
                Dim oprettetDato As Date = DatoHelper.datetodato(ds3.Tables("Bruger1").Rows(0).Item("Log"), "")

                If ds3.Tables("Bruger1").Rows(0).Item("Navn").ToString.ToLower.IndexOf("admin") = -1 Then
                    ' The default is four months back. If there is no Aktiveret_log, the two-month
                    ' activation check therefore passes.
                    Dim aktivetlog As Date = Date.Now.AddMonths(-4)

                    If dds.Tables("Bruger").Rows(i).Item("Aktiveret_log").ToString <> "" Then
                        Dim altext As String = dds.Tables("Bruger").Rows(i).Item("Aktiveret_log").ToString
                        ' The activation date is the ten characters after the last underscore. The
                        ' text needs at least that many characters, and it is converted to Date
                        ' with the current culture.
                        Dim aktivetldate As String = altext.Substring(altext.LastIndexOf("_") + 1, 10)
                        aktivetlog = aktivetldate
                    End If

                    If fremtidigePlaner = "" Then
                        'Hvis man er oprettet mere end 2mnd siden
                        If oprettetDato < Date.Now.AddMonths(-2) Then
                            'Og aktiveret mere end 2 mnd siden
                            If aktivetlog < Date.Now.AddMonths(-2) Then
                                ' Plan_Ansat is a comma-separated list of entries, and each entry
                                ' has pipe-separated fields. Trim(",") drops the leading and
                                ' trailing commas before the split.
                                Dim ple = dds.Tables("Bruger").Rows(i).Item("Plan_Ansat").ToString.Trim(",").Split(",")
                                'Counter som udtrækker brugerens ugeplaner i akt.perioden
                                For f2 = 0 To ple.Count - 1
                                    If f2 < ple.Count Then
                                        Dim tmp = ple(f2).Split("|")

                                        If tmp.Count > 1 Then
                                            ' An entry is changed only if it has at least ten
                                            ' fields, field 3 is "1", field 2 (its end value) is
                                            ' not before today, and field 9 is "I".
                                            If tmp.Count > 9 Then
                                                If tmp(3) = "1" Then
                                                    If DatoHelper.datotodate(Date.Now.ToShortDateString) <= tmp(2) Then
                                                        'Rette sig efter at denne er sat inaktiv
                                                        If tmp(9) = "I" Then 'Det er inaktivering fra denne funktion
                                                            ' The entry is rebuilt with field 2 set to
                                                            ' yesterday, which ends it. The search text starts
                                                            ' with a comma, so only an entry that is preceded by
                                                            ' a comma in the stored string is replaced.
                                                            dds.Tables("Bruger").Rows(i).Item("Plan_Ansat") = dds.Tables("Bruger").Rows(i).Item("Plan_Ansat").Replace("," & tmp(0) & "|" & tmp(1) & "|" & tmp(2) & "|" & tmp(3) & "|" & tmp(4) & "|" & tmp(5) & "|" & tmp(6) & "|" & tmp(7) & "|" & tmp(8) & "|" & tmp(9), "," & tmp(0) & "|" & tmp(1) & "|" & DatoHelper.datotodate(Date.Now.AddDays(-1)) & "|" & tmp(3) & "|" & tmp(4) & "|" & tmp(5) & "|" & tmp(6) & "|" & tmp(7) & "|" & tmp(8) & "|" & tmp(9))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                Next
                                Dim navnet As String = ds3.Tables("Bruger1").Rows(0).Item("Navn")
                                dds.Tables("Bruger").Rows(i).Item("Aktive") = 3 'kun inaktiv
                                '4 = både bruger og plan inaktiv
                                dds.Tables("Bruger").Rows(i).Item("Aktiveret") = CInt("0" & DatoHelper.datotodate(Date.Now))


                            End If
                        End If
                    End If
                End If
            Next 'pladser
            ' Changed rows are sent to the database only here, in one call. An exception earlier
            ' in the loop leaves Bruger_planer unchanged.
            da6.Update(dds, "Bruger")

            Finally
            conn.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Goes ahead only for one specific local key, and not when the Windows domain is in the
    ''' excluded list. Every other key exits at once.
    ''' </summary>
    Public Shared Sub DeletePerson5Yearsback()
        '27-2-2020 tilføjet ,galnelia, - Vil ikke have brugere slettet, selv om de ikke bruges
        If ParameterGrouddata.Lokalnogle.ToLower.Trim = "testdb999" Then
            ' Commas are placed around the domain name so that it matches only a whole list entry,
            ' never part of one.
            If InStr(",galnelia,branetor,", "," & System.Environment.UserDomainName.ToLower & ",") > 0 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        DatoHelper.HentServerDato()
        ' HentServerDato runs first. The work goes ahead only when the local date differs from the
        ' server date by less than two days in either direction.
        If Now.Date.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString < 2 Then

            If Now.Date.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString > -2 Then
                ' 5×365+1+8 = 1834 days, which is exactly 262 weeks.
                Dim OffsetYear As Integer = 365 * 5 + 1 + 8

                Dim day1 As Integer = Now.DayOfWeek
                If day1 = 0 Then
                    day1 = 7
                End If
                ' day1 becomes Monday=0 through Sunday=6. Subtracting day1 plus 1834 days moves
                ' the cutoff back to this week's Monday and then 262 weeks further. On a
                ' Wednesday, for example, day1 is 2.
                day1 = day1 - 1

                ' AND binds more tightly than OR, so each branch repeats the key and Log tests.
                ' One branch covers Aktive 3 and the other Aktive 4, and both exclude Bruger names
                ' that already contain "Delete".
                Dim SQL = "SELECT Bruger_a.Id1, Bruger_a.Navn, Bruger_a.Bruger, Bruger_a.[Log], Bruger_planer.Aktive, Bruger_planer.Plan_Ansat, Bruger_planer.UserID " &
                      "FROM         dbo.Bruger_a RIGHT OUTER JOIN " &
                                           "dbo.Bruger_planer ON dbo.Bruger_a.Id1 = dbo.Bruger_planer.UserID FULL OUTER JOIN " &
                                           "dbo.Admin_afd ON dbo.Bruger_planer.Lnogle = dbo.Admin_afd.Lnogle " &
                      "WHERE    LOWER(Bruger_planer.Lnogle) ='" & ParameterGrouddata.Lokalnogle.ToLower & "' and [Log] < " &
                      DatoHelper.datotodate(Date.Now.AddDays(-OffsetYear - day1))

                '17-03-2020 - sletted brugere  blev ikke slettet fordi:
                SQL = SQL & " and Aktive = 3 and Bruger not like '%Delete%'" &
                      " or LOWER(Bruger_planer.Lnogle) ='" & ParameterGrouddata.Lokalnogle.ToLower & "' and [Log] < " & DatoHelper.datotodate(Date.Now.AddDays(-OffsetYear - day1)) & " and Aktive = 4" &
                                " and Bruger not like '%Delete%'  " '17-03-2020 - alllerede slettede brugere blev aldrig slettet
                '08-09-2021 men kan være der isis den inaktive har aktive planer i fremtiden - men er i Afdeling + 2 andre enheder

                Dim ds2 As New DataSet
                ds2 = connect_db.SQL_con(SQL, "Persons", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, False, "", "")
                'Find inaktive personer 2 gange så er de 2 gange 4 år siden de var aktive
                For i = ds2.Tables("Persons").Rows.Count - 1 To 0 Step -1
                    Dim enheder As Boolean = False
                    Dim plancounter As Boolean = False
                    ' The loop uses the shared SchedulerModuleV2.Plannr as its counter, so that
                    ' value is overwritten for all code that reads it. enheder is set to true if
                    ' the person was employed on any plan from the cutoff onward.
                    For SchedulerModuleV2.Plannr = 1 To 100
                        If Plan_funk.Ansat_I_En_Del_Af_Perioden(CStr(SchedulerModuleV2.Plannr), ds2.Tables("Persons").Rows(i).Item("Plan_Ansat").ToString(), DatoHelper.datotodate(Date.Now.AddDays(-OffsetYear - day1)), "30000101", "") = "Ja" Then
                            enheder = True
                            Exit For
                        End If
                    Next
                    If enheder = False Then
                        'Alle enheder
                        Dim SQL2 = "select * from Bruger_planer where UserID = " & ds2.Tables("Persons").Rows(i).Item("UserID").ToString & " and Lnogle <> '" & ParameterGrouddata.Lokalnogle & "'  and Aktive <> 4"
                        Dim ds3 As New DataSet
                        ds3 = connect_db.SQL_con(SQL2, "BrugerPlaner", "Henter ugeplan koder i plan_new", Nothing, False, True, "", "")
                        For p = 0 To ds3.Tables("BrugerPlaner").Rows.Count - 1
                            For SchedulerModuleV2.Plannr = 1 To 100
                                If Plan_funk.Ansat_I_En_Del_Af_Perioden(CStr(SchedulerModuleV2.Plannr), ds3.Tables("BrugerPlaner").Rows(p).Item("Plan_Ansat").ToString(), DatoHelper.datotodate(Date.Now.AddDays(-OffsetYear - day1)), "30000101", "") = "Ja" Then
                                    plancounter = True
                                    Exit For
                                End If
                            Next

                        Next
                    End If

                    Dim tld As Integer = ds2.Tables("Persons").Rows(i).Item("Log").ToString
                    Dim navn As String = ds2.Tables("Persons").Rows(i).Item("Navn").ToString
                    Dim aktivet As String = ds2.Tables("Persons").Rows(i).Item("Aktive").ToString
                    'Kun for 2 eller flere enheder
                    If enheder = False Then
                        If plancounter = False Then
                            ' This branch is reached only when there is no plan since the cutoff
                            ' under either this key or any other key. The Bruger_a row is marked
                            ' 'Delete', and every Bruger_planer row of the user, under every key,
                            ' is cleared. The 'Delete' marker is what the statement after the loop
                            ' uses to blank all contact fields of such rows.
                            connect_db.SQL_command("Update Bruger_a set Bruger = 'Delete', Navn =  'XXX' where Id1 =" & ds2.Tables("Persons").Rows(i).Item("UserID").ToString, "", Nothing, True, "")
                            connect_db.SQL_command("Update Bruger_planer set Aktive = 4, id = 'xx',Plan_Ansat = ''  where UserID =" & ds2.Tables("Persons").Rows(i).Item("UserID").ToString, "", Nothing, True, "")

                        End If
                    End If

                    ' Recent plans under this key leave the person untouched.
                    If enheder = True Then

                    Else
                        If plancounter = True Then
                            'Det er kun i en enhed så aktives brugeren kun i denne
                            connect_db.SQL_command("Update Bruger_planer set Aktive = 4, id = 'xx',Plan_Ansat = '' where UserID =" & ds2.Tables("Persons").Rows(i).Item("UserID").ToString & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "", Nothing, True, "")

                        End If

                    End If
                Next
                'Slet alle data på brugeren
                connect_db.SQL_command("Update Bruger_a set Bruger = 'Delete', Pass = '', Navn =  'XXX', Adr =  'XXX', Tlf =  'XXX', Tlfmob =  'XXX', Postby =  'XXX', Mail =  'XXX', LDAPTitle =  'XXX', Exchange_Email =  'XXX' where Bruger like '%Delete%'", "", Nothing, True, "")

            End If
        End If 'dato skik

    End Sub
End Class
Public Class RemoveUgeplaner
    ''' <summary>
    ''' Uses the same date guard and the same Monday cutoff as DeletePerson5Yearsback. Ugeplan rows
    ''' dated before the cutoff are moved to the key with "Delete" appended.
    ''' </summary>
    Public Shared Sub SletUgeplaner5aartilbage()
        DatoHelper.HentServerDato()
        If Now.Date.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString < 2 Then

            If Now.Date.Subtract(ParameterGrouddata.ServerDate).TotalDays.ToString > -2 Then
                Dim OffsetYear As Integer = 365 * 5 + 1 + 8

                Dim day1 As Integer = Now.DayOfWeek
                If day1 = 0 Then
                    day1 = 7
                End If
                day1 = day1 - 1

                Dim SQL = "Update Ugeplan set Lnogle = '" & ParameterGrouddata.Lokalnogle & "Delete'" &
                      " where Dato < " &
                      DatoHelper.datotodate(Date.Now.AddDays(-OffsetYear - day1))

                ' Limits the change to the current key. After renaming, the moved rows no longer
                ' match this filter, so running the method again leaves them alone.
                SQL = SQL & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'"

                connect_db.SQL_command(SQL, "", Nothing, True, "")

            End If
        End If 'dato skik

    End Sub

End Class
