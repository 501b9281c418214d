' Stores per-user rule-violation results in the WorkRuleViolations table and reads them back, so a
' calculation can be reused while its input is unchanged. ComputeInputHash turns an input string
' into the key that GetCachedViolations and GetCachedViolationsBulk match against the InputHash
' written by SaveViolations and SaveCacheMarker. SaveViolations first reads the accepted rows into
' a map through GetAcceptedMap. It then replaces the unaccepted rows in batches and passes the map
' to RestoreAcceptedStatus, which moves acceptance onto matching new rows. An empty result goes to
' SaveCacheMarker instead. AcceptViolationByText sets acceptance from free text, and the delete
' methods clear rows by period, user or whole plan, all through connect_db.SQL_commandV2 and
' SQL_conV2 with named parameters.
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' All methods work on the WorkRuleViolations table, scoped by Lnogle and Aplan and mostly by
''' UserID, StartPeriode and EndPeriode. Rows with IsAccepted = 1 survive every delete except
''' DeleteAllViolationsForPlan, or are replaced by an accepted new copy in SaveViolations. A
''' cache hit depends on a matching InputHash.
''' </summary>
Public Class WorkRuleViolationRepository

    ''' <summary>
    ''' Persister alle violations for et bruger. Bevarer is_accepted status for
    ''' allerede accepterede violations. DELETE + INSERT i samme SQL-batch.
    ''' </summary>
    Public Shared Sub SaveViolations(violations As List(Of WorkTimeRuleViolation),
                                      Lnogle As String, Aplan As Integer, UserID As Integer,
                                      Tjnr As String, AfdCode As String, EmployeeName As String,
                                      StartPeriode As Integer, EndPeriode As Integer,
                                      InputHash As String)
        ' Markér tom violations-liste også med en cache-marker.
        If violations Is Nothing Then violations = New List(Of WorkTimeRuleViolation)
        ' An empty list writes one placeholder row instead of nothing, so a later read with the
        ' same hash still finds a row and can tell a stored result of zero violations from no
        ' stored result at all; a Nothing list takes this path too, after the line above turns it
        ' into an empty list.
        If violations.Count = 0 Then
            SaveCacheMarker(Lnogle, Aplan, UserID, Tjnr, AfdCode, EmployeeName,
                            StartPeriode, EndPeriode, InputHash)
            ' Returning here skips the batch loop and the acceptance restore; SaveCacheMarker
            ' performs its own delete of unaccepted rows for the same user and period.
            Return
        End If

        ' 1. Hent map over eksisterende accepted violations så vi kan gendanne efter DELETE.
        '    Map-key: "UserID|ViolationDate|RuleType" → (AcceptedBy, AcceptedDate, AcceptedTime).
        Dim acceptedMap As Dictionary(Of String, Tuple(Of String, Integer, String)) = Nothing
        ' A failed read of the map is swallowed: acceptedMap stays Nothing, step 3 is skipped, and
        ' the new rows are saved without acceptance carried over, while existing accepted rows
        ' survive because the DELETE keeps them.
        Try
            acceptedMap = GetAcceptedMap(Lnogle, Aplan, UserID, StartPeriode, EndPeriode)
        Catch
        End Try

        ' Computed once per call, so every row in every batch gets the same CalculatedDate and
        ' CalculatedBy; the date comes from DatoHelper.datotodate and CInt throws if that result
        ' is not numeric.
        Dim cnow As Integer = CInt(DatoHelper.datotodate(CStr(DateTime.Now)))
        Dim cb As String = ParameterGrouddata.LoginUsername

        ' 2. Slet ikke-accepterede + INSERT ny batch i én SQL-batch via SQL_commandV2.
        '    DELETE er begrænset til nuværende period + user, men bevarer accepted.
        '    Varer: batches af 50 violations til at undgå for lange SQL-strenge.

        Const batchSize As Integer = 50
        ' Each pass builds one command for up to batchSize violations. With 120 violations, b
        ' takes 0, 50 and 100 and endIdx 49, 99 and 119, giving commands of 50, 50 and 20 rows. A
        ' row adds 22 parameters, so a full batch sends 1100 plus 5 for the DELETE, below SQL
        ' Server's limit of 2100 parameters per request.
        For b As Integer = 0 To violations.Count - 1 Step batchSize
            ' Math.Min clamps the last, shorter batch to the final index of the list.
            Dim endIdx As Integer = Math.Min(b + batchSize - 1, violations.Count - 1)
            Dim sql As New StringBuilder()
            ' Parameters are created fresh per batch because each batch is sent as a separate
            ' command, so the same names can repeat from batch to batch.
            Dim params As New List(Of SqlClient.SqlParameter)

            ' DELETE i første batch
            If b = 0 Then
                ' Only the first command carries the DELETE and the BEGIN/COMMIT pair, so the
                ' removal of the old unaccepted rows and the first 50 inserts are wrapped
                ' together, while later batches run as their own commands afterwards.
                sql.Append("BEGIN TRAN; ")
                sql.Append("DELETE FROM WorkRuleViolations WHERE Lnogle = @dLn AND Aplan = @dAp ")
                ' The DELETE ignores InputHash, so unaccepted rows of any earlier hash for this
                ' user and period are removed, including an earlier cache marker whose IsAccepted
                ' is 0; rows with IsAccepted = 1 are left for step 3.
                sql.Append("AND UserID = @dUid AND StartPeriode = @dSp AND EndPeriode = @dEp AND IsAccepted = 0; ")
                params.Add(New SqlClient.SqlParameter("@dLn", Lnogle))
                params.Add(New SqlClient.SqlParameter("@dAp", Aplan))
                params.Add(New SqlClient.SqlParameter("@dUid", UserID))
                params.Add(New SqlClient.SqlParameter("@dSp", StartPeriode))
                params.Add(New SqlClient.SqlParameter("@dEp", EndPeriode))
            End If

            ' The column list leaves out Id, IsAccepted and the Accepted columns, so their values
            ' come from the table itself; RestoreAcceptedStatus later sets acceptance on rows that
            ' match an earlier one.
            sql.Append("INSERT INTO WorkRuleViolations (Lnogle, Aplan, UserID, Tjnr, AfdCode, EmployeeName, ")
            sql.Append("ViolationDate, WeekNumber, RuleType, Severity, [Description], LegacyKonflikt, LegacyRegelText, ")
            sql.Append("OverenskomstId, OverenskomstName, RuleValue, ActualValue, StartPeriode, EndPeriode, InputHash, CalculatedDate, CalculatedBy) VALUES ")

            Dim isFirst As Boolean = True
            For i As Integer = b To endIdx
                Dim v As WorkTimeRuleViolation = violations(i)
                ' The suffix is the position inside the batch, not in the whole list, so names run
                ' from p0 to p49 in every batch; list item 57 becomes suffix p7 in the second
                ' batch, where b is 50.
                Dim suffix As String = "p" & (i - b).ToString()

                ' A comma goes before every row except the first, giving one multi-row VALUES list
                ' per command.
                If Not isFirst Then sql.Append(",")
                isFirst = False

                sql.Append("(")
                sql.Append("@ln" & suffix & ",@ap" & suffix & ",@uid" & suffix & ",@tj" & suffix & ",@afd" & suffix & ",@en" & suffix & ",")
                sql.Append("@vd" & suffix & ",@wn" & suffix & ",@rt" & suffix & ",@sv" & suffix & ",@desc" & suffix & ",@lk" & suffix & ",@lr" & suffix & ",")
                sql.Append("@oi" & suffix & ",@on" & suffix & ",@rv" & suffix & ",@av" & suffix & ",@sp" & suffix & ",@ep" & suffix & ",@ih" & suffix & ",@cd" & suffix & ",@cb" & suffix)
                sql.Append(")")

                params.Add(New SqlClient.SqlParameter("@ln" & suffix, Lnogle))
                params.Add(New SqlClient.SqlParameter("@ap" & suffix, Aplan))
                params.Add(New SqlClient.SqlParameter("@uid" & suffix, UserID))
                ' Optional text values are sent as DBNull.Value when Nothing, so the column gets
                ' SQL NULL; the CType to Object lets If mix a String with DBNull in one
                ' expression.
                params.Add(New SqlClient.SqlParameter("@tj" & suffix, If(Tjnr Is Nothing, DBNull.Value, CType(Tjnr, Object))))
                params.Add(New SqlClient.SqlParameter("@afd" & suffix, If(AfdCode Is Nothing, DBNull.Value, CType(AfdCode, Object))))
                params.Add(New SqlClient.SqlParameter("@en" & suffix, If(EmployeeName Is Nothing, DBNull.Value, CType(EmployeeName, Object))))
                params.Add(New SqlClient.SqlParameter("@vd" & suffix, v.ViolationDate))
                params.Add(New SqlClient.SqlParameter("@wn" & suffix, v.WeekNumber))
                ' RuleType and Description are stored as an empty string instead of NULL when
                ' Nothing; the read methods take both columns with ToString and no IsDBNull check.
                params.Add(New SqlClient.SqlParameter("@rt" & suffix, If(v.RuleType, "")))
                ' Severity is stored as the enum's integer value and cast back to
                ' ViolationSeverity by the readers.
                params.Add(New SqlClient.SqlParameter("@sv" & suffix, CInt(v.Severity)))
                params.Add(New SqlClient.SqlParameter("@desc" & suffix, If(v.Description, "")))
                ' The legacy and display texts are stored so AcceptViolationByText can later match
                ' free text against them, and so GetCachedViolations can read initials back out of
                ' LegacyKonflikt.
                params.Add(New SqlClient.SqlParameter("@lk" & suffix, If(CType(v.ToLegacyFormat(), Object), DBNull.Value)))
                params.Add(New SqlClient.SqlParameter("@lr" & suffix, If(CType(v.ToDisplayText(), Object), DBNull.Value)))
                ' An OverenskomstId of 0 or less is written as NULL, and the readers leave
                ' OverenskomstId unset when the column is NULL.
                params.Add(New SqlClient.SqlParameter("@oi" & suffix, If(v.OverenskomstId > 0, CObj(v.OverenskomstId), DBNull.Value)))
                params.Add(New SqlClient.SqlParameter("@on" & suffix, If(v.OverenskomstName Is Nothing, DBNull.Value, CType(v.OverenskomstName, Object))))
                params.Add(New SqlClient.SqlParameter("@rv" & suffix, If(v.RuleValue Is Nothing, DBNull.Value, CType(v.RuleValue, Object))))
                params.Add(New SqlClient.SqlParameter("@av" & suffix, If(v.ActualValue Is Nothing, DBNull.Value, CType(v.ActualValue, Object))))
                params.Add(New SqlClient.SqlParameter("@sp" & suffix, StartPeriode))
                params.Add(New SqlClient.SqlParameter("@ep" & suffix, EndPeriode))
                ' Every row of this save carries the same InputHash, which is the value the cached
                ' reads filter on.
                params.Add(New SqlClient.SqlParameter("@ih" & suffix, If(InputHash Is Nothing, DBNull.Value, CType(InputHash, Object))))
                params.Add(New SqlClient.SqlParameter("@cd" & suffix, cnow))
                params.Add(New SqlClient.SqlParameter("@cb" & suffix, If(cb Is Nothing, DBNull.Value, CType(cb, Object))))
            Next

            ' The COMMIT is added only to the command that opened the transaction.
            If b = 0 Then
                sql.Append("; COMMIT TRAN")
            End If

            ' Each batch is executed as soon as it is built, so later batches run after the first
            ' batch's transaction has committed.
            connect_db.SQL_commandV2(sql.ToString(), "SaveViolations", params.ToArray(), False, "")
        Next

        ' 3. Gendan is_accepted for violations der matcher den gemmte map.
        '    Matcher på UserID + ViolationDate + RuleType.
        If acceptedMap IsNot Nothing AndAlso acceptedMap.Count > 0 Then
            ' Acceptance is carried over only after all batches are inserted, since it needs the
            ' new unaccepted rows to exist; a failure here is swallowed and leaves keys not yet
            ' processed with their old accepted rows.
            Try
                RestoreAcceptedStatus(Lnogle, Aplan, UserID, StartPeriode, EndPeriode, acceptedMap)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hent cached violations for en given input-hash.
    ''' Returnerer Nothing hvis ingen cache match.
    ''' </summary>
    Public Shared Function GetCachedViolations(Lnogle As String, Aplan As Integer,
                                                UserID As Integer, StartPeriode As Integer,
                                                EndPeriode As Integer, InputHash As String) As List(Of WorkTimeRuleViolation)
        ' Six parameters are needed, and the array is declared with upper bound 5 because a VB
        ' array declaration gives the last index.
        Dim parms(5) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        parms(3) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(4) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)
        parms(5) = New SqlClient.SqlParameter("@InputHash", InputHash)

        ' All six scope columns must match, InputHash included, so rows saved under another hash
        ' count as no cached result.
        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT * FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID = @UserID AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode " &
            "AND InputHash = @InputHash",
            "Violations", "GetCachedViolations", parms, False, False, "", "")

        ' Ingen cache match (0 rækker) → Nothing.
        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables("Violations") Is Nothing OrElse ds.Tables("Violations").Rows.Count = 0 Then
            ' Nothing signals a miss to the caller, which is different from the empty list
            ' returned when only a cache marker matched.
            Return Nothing
        End If

        ' When the hash matched only the __CACHE__ marker, the loop below skips that row and the
        ' method returns an empty list, which is a hit with zero violations.
        Dim result As New List(Of WorkTimeRuleViolation)()
        For Each row As DataRow In ds.Tables("Violations").Rows
            Dim v As New WorkTimeRuleViolation()
            ' The user id goes into Id1, the same field the bulk reader fills.
            v.Id1 = CInt(row("UserID"))
            v.ViolationDate = CInt(row("ViolationDate"))
            v.WeekNumber = CInt(row("WeekNumber"))
            v.RuleType = row("RuleType").ToString()
            ' The stored integer is cast back to the enum; a VB enum cast does not check range, so
            ' an unknown number is kept as is.
            v.Severity = CType(CInt(row("Severity")), ViolationSeverity)
            v.Description = row("Description").ToString()
            If Not IsDBNull(row("OverenskomstId")) Then v.OverenskomstId = CInt(row("OverenskomstId"))
            If Not IsDBNull(row("OverenskomstName")) Then v.OverenskomstName = row("OverenskomstName").ToString()
            If Not IsDBNull(row("RuleValue")) Then v.RuleValue = row("RuleValue").ToString()
            If Not IsDBNull(row("ActualValue")) Then v.ActualValue = row("ActualValue").ToString()
            If Not IsDBNull(row("LegacyKonflikt")) Then
                ' Initials are taken from the fourth '|'-separated field of LegacyKonflikt, up to
                ' the first '*'. For a|b|c|XY*z the result is XY; a field without '*' gives
                ' starIdx -1 and one starting with '*' gives 0, and both leave Initials unset.
                Dim parts As String() = row("LegacyKonflikt").ToString().Split("|"c)
                If parts.Length >= 4 Then
                    Dim namePart As String = parts(3)
                    Dim starIdx As Integer = namePart.IndexOf("*")
                    If starIdx > 0 Then v.Initials = namePart.Substring(0, starIdx)
                End If
            End If
            ' IsAccepted and the acceptance details keep their default values whenever the column
            ' is NULL.
            If Not IsDBNull(row("IsAccepted")) Then v.IsAccepted = CBool(row("IsAccepted"))
            If Not IsDBNull(row("AcceptedBy")) Then v.AcceptedBy = row("AcceptedBy").ToString()
            If Not IsDBNull(row("AcceptedDate")) Then v.AcceptedDate = CInt(row("AcceptedDate"))
            If Not IsDBNull(row("AcceptedTime")) Then v.AcceptedTime = row("AcceptedTime").ToString()
            ' Ekskludér cache-marker rækker fra resultatet
            If v.RuleType <> "__CACHE__" Then result.Add(v)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Batch-hent cached violations for mange users i ét DB-kald.
    ''' Returnerer Dictionary: UserID → liste af violations.
    ''' Users uden cache match udelades.
    ''' </summary>
    Public Shared Function GetCachedViolationsBulk(Lnogle As String, Aplan As Integer,
                                                     UserIDs As List(Of Integer),
                                                     StartPeriode As Integer,
                                                     EndPeriode As Integer,
                                                     InputHash As String) _
        As Dictionary(Of Integer, List(Of WorkTimeRuleViolation))

        ' An empty or Nothing list returns an empty dictionary without a database call, which also
        ' avoids building an empty IN () list.
        If UserIDs Is Nothing OrElse UserIDs.Count = 0 Then Return New Dictionary(Of Integer, List(Of WorkTimeRuleViolation))()

        ' The ids are integers joined with commas into the SQL text, while the other values go as
        ' parameters; for ids 4, 9 and 12 the clause reads UserID IN (4,9,12), and its length
        ' grows with the number of users.
        Dim idList As String = String.Join(",", UserIDs)
        Dim parms(4) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(3) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)
        parms(4) = New SqlClient.SqlParameter("@InputHash", InputHash)

        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT * FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID IN (" & idList & ") AND StartPeriode = @StartPeriode " &
            "AND EndPeriode = @EndPeriode AND InputHash = @InputHash",
            "Violations", "GetCachedViolationsBulk", parms, False, False, "", "")

        ' Users without any matching row get no key in the dictionary, which is how a miss shows
        ' for that user.
        Dim result As New Dictionary(Of Integer, List(Of WorkTimeRuleViolation))()

        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables("Violations") Is Nothing Then
            Return result
        End If

        For Each row As DataRow In ds.Tables("Violations").Rows
            Dim uid As Integer = CInt(row("UserID"))
            ' The list is created before the marker check below, so a user whose only row is the
            ' marker ends up with an empty list, the bulk form of a zero-violation hit.
            If Not result.ContainsKey(uid) Then result(uid) = New List(Of WorkTimeRuleViolation)()

            Dim v As New WorkTimeRuleViolation()
            v.Id1 = uid
            v.ViolationDate = CInt(row("ViolationDate"))
            v.WeekNumber = CInt(row("WeekNumber"))
            ' Unlike GetCachedViolations, this mapping does not parse Initials out of
            ' LegacyKonflikt, so Initials stay unset in the bulk result.
            v.RuleType = row("RuleType").ToString()
            v.Severity = CType(CInt(row("Severity")), ViolationSeverity)
            v.Description = row("Description").ToString()
            If Not IsDBNull(row("OverenskomstId")) Then v.OverenskomstId = CInt(row("OverenskomstId"))
            If Not IsDBNull(row("OverenskomstName")) Then v.OverenskomstName = row("OverenskomstName").ToString()
            If Not IsDBNull(row("RuleValue")) Then v.RuleValue = row("RuleValue").ToString()
            If Not IsDBNull(row("ActualValue")) Then v.ActualValue = row("ActualValue").ToString()
            If Not IsDBNull(row("IsAccepted")) Then v.IsAccepted = CBool(row("IsAccepted"))
            If Not IsDBNull(row("AcceptedBy")) Then v.AcceptedBy = row("AcceptedBy").ToString()
            If Not IsDBNull(row("AcceptedDate")) Then v.AcceptedDate = CInt(row("AcceptedDate"))
            If Not IsDBNull(row("AcceptedTime")) Then v.AcceptedTime = row("AcceptedTime").ToString()
            ' Ekskludér cache-marker rækker fra resultatet
            If v.RuleType <> "__CACHE__" Then result(uid).Add(v)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Gem en cache-marker for en tom violations-liste, så næste kald med samme hash
    ''' kan vise en "0 konflikter"-cache-hit i stedet for at køre beregningen igen.
    ''' Bruger et særligt RuleType='__CACHE__' hvor GetCachedViolations filtrerer det fra.
    ''' </summary>
    Private Shared Sub SaveCacheMarker(Lnogle As String, Aplan As Integer, UserID As Integer,
                                        Tjnr As String, AfdCode As String, EmployeeName As String,
                                        StartPeriode As Integer, EndPeriode As Integer,
                                        InputHash As String)
        ' Same date and user stamp as in SaveViolations, taken when this call runs.
        Dim cnow As Integer = CInt(DatoHelper.datotodate(CStr(DateTime.Now)))
        Dim cb As String = ParameterGrouddata.LoginUsername

        Dim sql As New StringBuilder()
        ' The DELETE of unaccepted rows and the marker INSERT are sent as one command inside one
        ' transaction.
        sql.Append("BEGIN TRAN; ")
        sql.Append("DELETE FROM WorkRuleViolations WHERE Lnogle = @dLn AND Aplan = @dAp ")
        sql.Append("AND UserID = @dUid AND StartPeriode = @dSp AND EndPeriode = @dEp AND IsAccepted = 0; ")
        sql.Append("INSERT INTO WorkRuleViolations (Lnogle, Aplan, UserID, Tjnr, AfdCode, EmployeeName, ")
        sql.Append("ViolationDate, WeekNumber, RuleType, Severity, [Description], LegacyKonflikt, LegacyRegelText, ")
        sql.Append("OverenskomstId, OverenskomstName, RuleValue, ActualValue, StartPeriode, EndPeriode, InputHash, CalculatedDate, CalculatedBy) VALUES ")
        ' The marker row uses ViolationDate 0, WeekNumber 0, Severity 0, an empty Description and
        ' RuleType __CACHE__; the cached readers drop it by that RuleType, and
        ' GetAllViolationsIncludingAccepted excludes it in its WHERE clause.
        sql.Append("(@ln,@ap,@uid,@tj,@afd,@en,0,0,'__CACHE__',0,'',NULL,NULL,NULL,NULL,NULL,NULL,@sp,@ep,@ih,@cd,@cb); COMMIT TRAN")

        Dim params As New List(Of SqlClient.SqlParameter)
        ' The @d parameters feed the DELETE and the plain ones the INSERT; both sets carry the
        ' same Lnogle, Aplan, UserID and period values.
        params.Add(New SqlClient.SqlParameter("@dLn", Lnogle))
        params.Add(New SqlClient.SqlParameter("@dAp", Aplan))
        params.Add(New SqlClient.SqlParameter("@dUid", UserID))
        params.Add(New SqlClient.SqlParameter("@dSp", StartPeriode))
        params.Add(New SqlClient.SqlParameter("@dEp", EndPeriode))

        params.Add(New SqlClient.SqlParameter("@ln", Lnogle))
        params.Add(New SqlClient.SqlParameter("@ap", Aplan))
        params.Add(New SqlClient.SqlParameter("@uid", UserID))
        params.Add(New SqlClient.SqlParameter("@tj", If(Tjnr Is Nothing, DBNull.Value, CType(Tjnr, Object))))
        params.Add(New SqlClient.SqlParameter("@afd", If(AfdCode Is Nothing, DBNull.Value, CType(AfdCode, Object))))
        params.Add(New SqlClient.SqlParameter("@en", If(EmployeeName Is Nothing, DBNull.Value, CType(EmployeeName, Object))))
        params.Add(New SqlClient.SqlParameter("@sp", StartPeriode))
        params.Add(New SqlClient.SqlParameter("@ep", EndPeriode))
        params.Add(New SqlClient.SqlParameter("@ih", If(InputHash Is Nothing, DBNull.Value, CType(InputHash, Object))))
        params.Add(New SqlClient.SqlParameter("@cd", cnow))
        params.Add(New SqlClient.SqlParameter("@cb", If(cb Is Nothing, DBNull.Value, CType(cb, Object))))

        connect_db.SQL_commandV2(sql.ToString(), "SaveCacheMarker", params.ToArray(), False, "")
    End Sub

    ''' <summary>
    ''' Slet ikke-accepterede violations for en periode og bruger (invalidering).
    ''' </summary>
    Public Shared Sub DeleteViolations(Lnogle As String, Aplan As Integer,
                                        UserID As Integer, StartPeriode As Integer,
                                        EndPeriode As Integer)
        ' Unaccepted rows of any InputHash are removed, an unaccepted cache marker included, so a
        ' later GetCachedViolations for this user and period returns Nothing unless accepted rows
        ' with the requested hash remain.
        Dim parms(4) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        parms(3) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(4) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)
        connect_db.SQL_commandV2(
            "DELETE FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID = @UserID AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode " &
            "AND IsAccepted = 0",
            "DeleteViolations", parms, False, "")
    End Sub

    ''' <summary>
    ''' Slet alle ikke-accepterede violations for en bruger (uanset periode). Bruges ved transfer
    ''' så violations fra den gamle afdeling ikke hænger efter at brugeren er flyttet.
    ''' </summary>
    Public Shared Sub DeleteAllViolationsForUser(Lnogle As String, Aplan As Integer, UserID As Integer)
        ' The period filter is dropped, so every period of this user in the plan loses its
        ' unaccepted rows, while accepted rows of all periods remain.
        Dim parms(2) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        connect_db.SQL_commandV2(
            "DELETE FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID = @UserID AND IsAccepted = 0",
            "DeleteAllViolationsForUser", parms, False, "")
    End Sub

    ''' <summary>
    ''' Bagudkompatibel konvertering til legacy-format til brug ved in-memory violations.
    ''' </summary>
    Public Shared Function ToLegacyKonflikter(violations As List(Of WorkTimeRuleViolation)) As String
        ' Nothing or an empty list gives an empty string.
        If violations Is Nothing OrElse violations.Count = 0 Then Return ""
        Dim sb As New StringBuilder()
        ' Each legacy entry is followed by Chr(255), the last one too, so two violations give
        ' entry one, Chr(255), entry two, Chr(255).
        For Each v As WorkTimeRuleViolation In violations
            sb.Append(v.ToLegacyFormat())
            sb.Append(Chr(255))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Bagudkompatibel konvertering til legacy-format: menneskelæselig tekst med CR/LF efter hver linje.
    ''' </summary>
    Public Shared Function ToLegacyRegelText(violations As List(Of WorkTimeRuleViolation)) As String
        ' Nothing or an empty list gives an empty string.
        If violations Is Nothing OrElse violations.Count = 0 Then Return ""
        Dim sb As New StringBuilder()
        For Each v As WorkTimeRuleViolation In violations
            ' Every display line ends with CR followed by LF, the last one included, so two
            ' violations give two terminated lines.
            sb.Append(v.ToDisplayText())
            sb.Append(ControlChars.Cr)
            sb.Append(ControlChars.Lf)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' SHA256 af det sammensatte input-string.
    ''' Bruges til at detektere om der er ændret noget der kræver recalculation.
    ''' </summary>
    Public Shared Function ComputeInputHash(inputString As String) As String
        ' Nothing or empty input returns an empty string instead of a hash, so all such inputs
        ' share one key.
        If String.IsNullOrEmpty(inputString) Then Return ""
        Using hasher As SHA256 = SHA256.Create()
            ' The text is encoded as UTF-8 before hashing, so the same text always yields the same
            ' bytes and therefore the same hash.
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(inputString)
            Dim hashBytes() As Byte = hasher.ComputeHash(bytes)
            Dim sb As New StringBuilder(64)
            ' SHA-256 yields 32 bytes and each is written as two lowercase hex digits, so every
            ' non-empty input gives exactly 64 characters, matching the StringBuilder capacity.
            For Each b As Byte In hashBytes
                sb.Append(b.ToString("x2"))
            Next
            Return sb.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Slet ALLE violations for en plan (alle brugere) – bruges til full revalidering.
    ''' Sletter uanset accepted status.
    ''' </summary>
    Public Shared Sub DeleteAllViolationsForPlan(Lnogle As String, Aplan As Integer)
        ' No UserID, period or IsAccepted filter applies, so accepted rows and cache markers of
        ' every user and period in the plan are removed.
        Dim parms(1) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        connect_db.SQL_commandV2(
            "DELETE FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan",
            "DeleteAllViolationsForPlan", parms, False, "")
    End Sub

    ''' <summary>
    ''' Marker en violation accepted baseret på fejl-tekst (legacy-format).
    ''' Finder den første matchende ikke-accepterede violation via LegacyKonflikt-, LegacyRegelText-
    ''' eller Description-kolonnen og sætter IsAccepted=1.
    ''' </summary>
    Public Shared Sub AcceptViolationByText(Lnogle As String, Aplan As Integer,
                                             UserID As Integer, ViolationDate As Integer,
                                             FejlText As String, AcceptedBy As String)
        ' Empty text returns at once; an empty search string would match the first candidate,
        ' since any text contains the empty string.
        If String.IsNullOrEmpty(FejlText) Then Return

        ' Hent alle ikke-accepterede violations for denne bruger+dato og find den der matcher FejlText
        Dim parms(4) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        parms(3) = New SqlClient.SqlParameter("@ViolationDate", ViolationDate)
        ' IsAccepted is passed as a parameter with value 0, so only rows not yet accepted are
        ' candidates.
        parms(4) = New SqlClient.SqlParameter("@IsAccepted", 0)

        ' The search is scoped by ViolationDate rather than by period, so candidates can come from
        ' any StartPeriode and EndPeriode pair stored for that date.
        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT Id, LegacyKonflikt, LegacyRegelText, [Description] FROM WorkRuleViolations " &
            "WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND UserID = @UserID AND ViolationDate = @ViolationDate " &
            "AND IsAccepted = @IsAccepted",
            "WRV", "AcceptViolationByText", parms, False, False, "", "")

        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables("WRV") Is Nothing Then Return

        ' Find matchende række: sammenlign FejlText med LegacyKonflikt, LegacyRegelText eller Description
        Dim fejlLower As String = FejlText.Trim().ToLowerInvariant()
        ' The input and the stored texts are all trimmed and lowercased before comparison, so
        ' input of '  Rest ' becomes 'rest' and matches a stored text that contains it.
        For Each row As DataRow In ds.Tables("WRV").Rows
            ' A NULL column becomes an empty string here, which the checks below then treat as
            ' described in the comment before them.
            Dim legacyKonflikt As String = If(Not IsDBNull(row("LegacyKonflikt")), row("LegacyKonflikt").ToString().Trim().ToLowerInvariant(), "")
            Dim legacyRegel As String = If(Not IsDBNull(row("LegacyRegelText")), row("LegacyRegelText").ToString().Trim().ToLowerInvariant(), "")
            Dim desc As String = If(Not IsDBNull(row("Description")), row("Description").ToString().Trim().ToLowerInvariant(), "")

            ' Text matches in both directions: the stored text contains the input, or the input
            ' contains the stored text. A stored text is checked in the second direction only when
            ' non-empty, because an empty string is contained in any text.
            If legacyKonflikt.Contains(fejlLower) OrElse legacyRegel.Contains(fejlLower) OrElse
               (legacyKonflikt <> "" AndAlso fejlLower.Contains(legacyKonflikt)) OrElse (legacyRegel <> "" AndAlso fejlLower.Contains(legacyRegel)) OrElse
               (desc <> "" AndAlso fejlLower.Contains(desc)) Then
                ' Only the first matching row the query returns is accepted before the method
                ' returns; other matching violations on the same date stay unaccepted.
                Dim violationId As Integer = CInt(row("Id"))
                ' The acceptance date comes from DatoHelper.datotodate and the time is the local
                ' 24-hour clock as text, such as 14:05:09.
                Dim cnow As Integer = CInt(DatoHelper.datotodate(CStr(DateTime.Now)))
                Dim accParms(3) As SqlClient.SqlParameter
                accParms(0) = New SqlClient.SqlParameter("@AcceptedBy", AcceptedBy)
                accParms(1) = New SqlClient.SqlParameter("@AcceptedDate", cnow)
                accParms(2) = New SqlClient.SqlParameter("@AcceptedTime", DateTime.Now.ToString("HH:mm:ss"))
                accParms(3) = New SqlClient.SqlParameter("@Id", violationId)
                ' The update targets the single row by Id, found in the loop above.
                connect_db.SQL_commandV2(
                    "UPDATE WorkRuleViolations SET IsAccepted = 1, AcceptedBy = @AcceptedBy, " &
                    "AcceptedDate = @AcceptedDate, AcceptedTime = @AcceptedTime WHERE Id = @Id",
                    "AcceptViolationByText_Update", accParms, False, "")
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hent map over allerede accepterede violations, keyed på UserID + ViolationDate + RuleType.
    ''' Værdi: Tuple(AcceptedBy, AcceptedDate, AcceptedTime).
    ''' </summary>
    Private Shared Function GetAcceptedMap(Lnogle As String, Aplan As Integer,
                                             UserID As Integer, StartPeriode As Integer,
                                             EndPeriode As Integer) As Dictionary(Of String, Tuple(Of String, Integer, String))
        ' The map is returned empty when the query gives no table, and SaveViolations then skips
        ' the restore.
        Dim map As New Dictionary(Of String, Tuple(Of String, Integer, String))()
        Dim parms(4) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        parms(3) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(4) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)

        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT UserID, ViolationDate, RuleType, AcceptedBy, AcceptedDate, AcceptedTime " &
            "FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID = @UserID AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode " &
            "AND IsAccepted = 1",
            "Accepted", "GetAcceptedMap", parms, False, False, "", "")

        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables("Accepted") Is Nothing Then
            Return map
        End If

        For Each row As DataRow In ds.Tables("Accepted").Rows
            ' The key joins UserID, ViolationDate and RuleType with '|'; user 7, date value 100
            ' and rule type R give 7|100|R, which RestoreAcceptedStatus splits back on '|'.
            Dim key As String = CInt(row("UserID")).ToString() & "|" & CInt(row("ViolationDate")).ToString() & "|" & row("RuleType").ToString()
            ' NULL acceptance fields become an empty string or 0 here; RestoreAcceptedStatus turns
            ' 0 and an empty time back into NULL, but an empty AcceptedBy is written back as an
            ' empty string.
            Dim ab As String = If(Not IsDBNull(row("AcceptedBy")), row("AcceptedBy").ToString(), "")
            Dim ad As Integer = If(Not IsDBNull(row("AcceptedDate")), CInt(row("AcceptedDate")), 0)
            Dim at As String = If(Not IsDBNull(row("AcceptedTime")), row("AcceptedTime").ToString(), "")
            ' When several accepted rows share a key, the first one returned supplies the
            ' acceptance details.
            If Not map.ContainsKey(key) Then
                map(key) = Tuple.Create(ab, ad, at)
            End If
        Next

        Return map
    End Function

    ''' <summary>
    ''' Gendan is_accepted=1 for violations der matcher den gemte map.
    ''' Kaldes efter INSERT af nye violations i SaveViolations.
    ''' </summary>
    Private Shared Sub RestoreAcceptedStatus(Lnogle As String, Aplan As Integer,
                                             UserID As Integer, StartPeriode As Integer,
                                             EndPeriode As Integer,
                                             acceptedMap As Dictionary(Of String, Tuple(Of String, Integer, String)))
        ' Each map entry is sent as its own command with its own transaction, so n accepted keys
        ' mean n database calls.
        For Each kvp As KeyValuePair(Of String, Tuple(Of String, Integer, String)) In acceptedMap
            ' Key format: "UserID|ViolationDate|RuleType"
            Dim parts As String() = kvp.Key.Split("|"c)
            If parts.Length >= 3 Then
                ' CInt on the first two parts works because GetAcceptedMap wrote both from
                ' integers.
                Dim uid As Integer = CInt(parts(0))
                Dim vd As Integer = CInt(parts(1))
                Dim rt As String = parts(2)

                Dim parms(9) As SqlClient.SqlParameter
                ' GetAcceptedMap never puts Nothing in Item1, so with that map this DBNull
                ' fallback is not reached.
                parms(0) = New SqlClient.SqlParameter("@AcceptedBy", If(kvp.Value.Item1, CType(DBNull.Value, Object)))
                ' A stored NULL or 0 date and an empty time are written back as NULL.
                parms(1) = New SqlClient.SqlParameter("@AcceptedDate", If(kvp.Value.Item2 > 0, CObj(kvp.Value.Item2), CType(DBNull.Value, Object)))
                parms(2) = New SqlClient.SqlParameter("@AcceptedTime", If(kvp.Value.Item3 = "", CType(DBNull.Value, Object), kvp.Value.Item3))
                parms(3) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
                parms(4) = New SqlClient.SqlParameter("@Aplan", Aplan)
                parms(5) = New SqlClient.SqlParameter("@UserID", uid)
                parms(6) = New SqlClient.SqlParameter("@ViolationDate", vd)
                parms(7) = New SqlClient.SqlParameter("@RuleType", rt)
                parms(8) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
                parms(9) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)

                ' When newly inserted rows with the same UserID, ViolationDate and RuleType exist in
                ' this period, the kept accepted row is removed and those rows are marked accepted.
                ' Otherwise the kept accepted row stays as it is.
                Dim keyWhere As String = "WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND UserID = @UserID AND ViolationDate = @ViolationDate AND RuleType = @RuleType " &
                    "AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode"
                ' The DELETE and the UPDATE are both limited to the same period, so accepted rows
                ' of other periods are never touched; if no new unaccepted row matches, the old
                ' accepted row stays with its old InputHash.
                connect_db.SQL_commandV2(
                    "BEGIN TRAN; IF EXISTS (SELECT 1 FROM WorkRuleViolations " & keyWhere & " AND IsAccepted = 0) BEGIN " &
                    "DELETE FROM WorkRuleViolations " & keyWhere & " AND IsAccepted = 1; " &
                    "UPDATE WorkRuleViolations SET IsAccepted = 1, AcceptedBy = @AcceptedBy, AcceptedDate = @AcceptedDate, AcceptedTime = @AcceptedTime " &
                    keyWhere & " AND IsAccepted = 0; END; COMMIT TRAN",
                    "RestoreAcceptedStatus", parms, False, "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hent ALLE violations for plan (incl. accepterede) for brug til views/rapporter.
    ''' </summary>
    Public Shared Function GetAllViolationsIncludingAccepted(Lnogle As String, Aplan As Integer,
                                                               StartPeriode As Integer,
                                                               EndPeriode As Integer) As List(Of WorkTimeRuleViolation)
        ' The result covers all users of the plan in the period, accepted or not.
        Dim parms(3) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(3) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)

        ' The cache marker is filtered out in SQL here rather than in the loop, and InputHash is
        ' not checked, so rows from any calculation are returned.
        Dim ds As DataSet = connect_db.SQL_conV2(
            "SELECT * FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode AND RuleType <> '__CACHE__'",
            "Violations", "GetAllViolationsIncludingAccepted", parms, False, False, "", "")

        Dim result As New List(Of WorkTimeRuleViolation)()

        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables("Violations") Is Nothing Then
            Return result
        End If

        For Each row As DataRow In ds.Tables("Violations").Rows
            Dim v As New WorkTimeRuleViolation()
            ' Rows are mapped the same way as in GetCachedViolations, Initials from LegacyKonflikt
            ' included.
            v.Id1 = CInt(row("UserID"))
            v.ViolationDate = CInt(row("ViolationDate"))
            v.WeekNumber = CInt(row("WeekNumber"))
            v.RuleType = row("RuleType").ToString()
            v.Severity = CType(CInt(row("Severity")), ViolationSeverity)
            v.Description = row("Description").ToString()
            If Not IsDBNull(row("OverenskomstId")) Then v.OverenskomstId = CInt(row("OverenskomstId"))
            If Not IsDBNull(row("OverenskomstName")) Then v.OverenskomstName = row("OverenskomstName").ToString()
            If Not IsDBNull(row("RuleValue")) Then v.RuleValue = row("RuleValue").ToString()
            If Not IsDBNull(row("ActualValue")) Then v.ActualValue = row("ActualValue").ToString()
            If Not IsDBNull(row("IsAccepted")) Then v.IsAccepted = CBool(row("IsAccepted"))
            If Not IsDBNull(row("AcceptedBy")) Then v.AcceptedBy = row("AcceptedBy").ToString()
            If Not IsDBNull(row("AcceptedDate")) Then v.AcceptedDate = CInt(row("AcceptedDate"))
            If Not IsDBNull(row("AcceptedTime")) Then v.AcceptedTime = row("AcceptedTime").ToString()
            If Not IsDBNull(row("LegacyKonflikt")) Then
                Dim parts As String() = row("LegacyKonflikt").ToString().Split("|"c)
                If parts.Length >= 4 Then
                    Dim namePart As String = parts(3)
                    Dim starIdx As Integer = namePart.IndexOf("*")
                    If starIdx > 0 Then v.Initials = namePart.Substring(0, starIdx)
                End If
            End If
            result.Add(v)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Slet ikke-accepterede violations hvis InputHash afviger fra den aktuelle (cleanup).
    ''' </summary>
    Public Shared Sub CleanupStaleViolations(Lnogle As String, Aplan As Integer,
                                              UserID As Integer, StartPeriode As Integer,
                                              EndPeriode As Integer, CurrentHash As String)
        ' CurrentHash decides what stays: unaccepted rows of this user and period with another
        ' InputHash are removed, while rows with CurrentHash and all accepted rows remain.
        Dim parms(5) As SqlClient.SqlParameter
        parms(0) = New SqlClient.SqlParameter("@Lnogle", Lnogle)
        parms(1) = New SqlClient.SqlParameter("@Aplan", Aplan)
        parms(2) = New SqlClient.SqlParameter("@UserID", UserID)
        parms(3) = New SqlClient.SqlParameter("@StartPeriode", StartPeriode)
        parms(4) = New SqlClient.SqlParameter("@EndPeriode", EndPeriode)
        parms(5) = New SqlClient.SqlParameter("@CurrentHash", CurrentHash)
        ' Under default SQL NULL comparison rules, a row whose InputHash is NULL does not satisfy
        ' <> and is kept.
        connect_db.SQL_commandV2(
            "DELETE FROM WorkRuleViolations WHERE Lnogle = @Lnogle AND Aplan = @Aplan " &
            "AND UserID = @UserID AND StartPeriode = @StartPeriode AND EndPeriode = @EndPeriode " &
            "AND InputHash <> @CurrentHash AND IsAccepted = 0",
            "CleanupStaleViolations", parms, False, "")
    End Sub

End Class
