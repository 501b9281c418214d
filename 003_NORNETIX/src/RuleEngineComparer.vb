' Runs the older and the newer work-time rule engine on the same inputs and compares their
' results. Each engine runs inside its own Try, so an exception in one becomes a marker string and
' the other still runs. Both conflict strings are reduced to sets of keys and compared. When the
' sets differ, a block listing the keys found on only one side, plus the start of each rule text,
' is appended to a daily log file in the temp folder under a shared lock. The caller always
' receives the output of the engine chosen by ParameterGrouddata.UseNewRuleEngine, whether or not
' a difference was logged.
Imports System.IO
Imports System.Text

''' <summary>
''' Sammenligner resultater fra gamle og nye arbejdstidsregler-motorer.
''' Bruges til I/O-validering under overgangsfasen mellem gammel og ny motor.
''' </summary>
Friend Class RuleEngineComparer

    ''' <summary>
    ''' Serializes appends from concurrent callers so that blocks from different comparisons do not
    ''' interleave in the log file.
    ''' </summary>
    Private Shared ReadOnly _logLock As New Object()
    ''' <summary>
    ''' Set on the first logged difference and reused for the rest of the process, so the date in
    ''' the file name is the date of that first write, not of each later one.
    ''' </summary>
    Private Shared _logPath As String = Nothing

    ''' <summary>
    ''' Kører både gammel og ny motor, sammenligner resultaterne og logger forskelle.
    ''' Sætter den relevante motors resultat (baseret på ParameterGrouddata.UseNewRuleEngine).
    ''' </summary>
    Public Shared Sub CompareEngines(
        Lokalnogle As String,
        SingleUser As SingleUser,
        Id1 As Integer,
        LocalSingleRules As String,
        PlanAnsat As String,
        ByRef ArbejdsTiderKonflikter As String,
        ByRef ArbejdsregelText As String,
        dsNorneTix_ As DataSet,
        dsOnskePlan_ As DataSet,
        dsSHF As DataSet,
        Plannr As String,
        CountDatoFrom As Integer,
        CountDatoTo As Integer,
        ShowDatoFrom As Integer,
        ShowDatoTo As Integer,
        dsWishPlanAdmin_ As DataSet,
        MMT_Koder As String(,),
        Overenskomster As String(,),
        OverenskomstRegler As String(,),
        dsPlan As DataSet,
        ReturnNedskrivningsdageKommune As String(,),
        Optional AcceptDataset As DataSet = Nothing,
        Optional StopAtError As Boolean = True)

        ' === GAMMEL MOTOR ===
        Dim oldKonflikter As String = ""
        Dim oldRegelText As String = ""
        Try
            ' Only the old engine gets StregdagEfterVagt and NonCodesWeekendsHolydays from the
            ' first Plan row and the ReturnNedskrivningsdageKommune table; the new engine is
            ' called without them.
            Dim oldMotor As New ArbejdsTidsRegler()
            ' Sæt samme properties som i produktionskaldet
            If dsPlan IsNot Nothing AndAlso dsPlan.Tables.Contains("Plan") AndAlso dsPlan.Tables("Plan").Rows.Count > 0 Then
                ' If either column is missing from the Plan table, the exception is caught below
                ' and the old engine's result becomes an error marker.
                oldMotor.StregdagEfterVagt = dsPlan.Tables("Plan").Rows(0)("StregdagEfterVagt").ToString()
                oldMotor.NonCodesWeekendsHolydays = dsPlan.Tables("Plan").Rows(0)("NonCodesWeekendsHolydays").ToString()
            End If
            oldMotor.ReturnNedskrivningsdageKommune = ReturnNedskrivningsdageKommune
            oldMotor.TjekForArbejdsReglerV2(
                Lokalnogle, SingleUser, Id1, LocalSingleRules, PlanAnsat,
                oldKonflikter, oldRegelText,
                dsNorneTix_, dsOnskePlan_, dsSHF, Plannr,
                CountDatoFrom, CountDatoTo, ShowDatoFrom, ShowDatoTo,
                dsWishPlanAdmin_, MMT_Koder, Overenskomster, OverenskomstRegler,
                AcceptDataset, StopAtError)
        Catch ex As Exception
            ' The marker begins with COMPARER_, which ParseViolations skips, so a crashed engine
            ' counts as an empty set; a crash is only logged as a difference when the other engine
            ' reports violations.
            oldKonflikter = "COMPARER_OLD_ERROR: " & ex.Message
        End Try

        ' === NY MOTOR ===
        Dim newKonflikter As String = ""
        Dim newRegelText As String = ""
        Try
            Dim newMotor As New ArbejdsTidsReglerV2()
            newMotor.TjekForArbejdsReglerV2(
                Lokalnogle, SingleUser, Id1, LocalSingleRules, PlanAnsat,
                newKonflikter, newRegelText,
                dsNorneTix_, dsOnskePlan_, dsSHF, Plannr,
                CountDatoFrom, CountDatoTo, ShowDatoFrom, ShowDatoTo,
                dsWishPlanAdmin_, MMT_Koder, Overenskomster, OverenskomstRegler,
                AcceptDataset, StopAtError)
        Catch ex As Exception
            ' Same handling as for the old engine: a failure here yields an empty set in the
            ' comparison.
            newKonflikter = "COMPARER_V2_ERROR: " & ex.Message
        End Try

        ' === SAMMENLIGNING ===
        Dim oldSet = ParseViolations(oldKonflikter)
        Dim newSet = ParseViolations(newKonflikter)

        ' Nothing is written when both engines produce the same keys, even if their rule texts or
        ' dates differ.
        If Not AreSetsEqual(oldSet, newSet) Then
            LogDifference(Lokalnogle, Plannr, Id1, SingleUser.ID, oldKonflikter, newKonflikter,
                          oldRegelText, newRegelText, oldSet, newSet)
        End If

        ' === RETURNÉR RELEVANT MOTOR'S RESULTAT ===
        If ParameterGrouddata.UseNewRuleEngine Then
            ' If the selected engine threw, the caller receives the COMPARER_ error marker as its
            ' conflict string.
            ArbejdsTiderKonflikter = newKonflikter
            ArbejdsregelText = newRegelText
        Else
            ArbejdsTiderKonflikter = oldKonflikter
            ArbejdsregelText = oldRegelText
        End If
    End Sub

    ''' <summary>
    ''' Parser konflikter-streng til et sæt af (ViolationKey) strenge for sammenligning.
    ''' Format af konflikter: "KONFLIKT_PRE|initials|violationDate|beskrivelse", adskilt af Chr(255).
    ''' Vi bruger "initials|beskrivelse" som nøgle (ignorerer pre/post og dato).
    ''' </summary>
    Private Shared Function ParseViolations(konflikter As String) As HashSet(Of String)
        Dim result As New HashSet(Of String)()
        ' A null or empty conflict string yields an empty set, which equals another engine's empty
        ' result.
        If String.IsNullOrEmpty(konflikter) Then Return result

        Dim parts = konflikter.Split(Chr(255))
        For Each part In parts
            Dim trimmed = part.Trim()
            ' Blank entries, such as the piece left by a trailing separator, are ignored.
            If String.IsNullOrEmpty(trimmed) Then Continue For
            ' Skip COMPARER fejlmeddelelser
            If trimmed.StartsWith("COMPARER_") Then Continue For

            ' Format: "KONFLIKT_XXX|initials|violationDate|beskrivelse"
            Dim fields = trimmed.Split("|"c)
            ' Entries with fewer than four pipe-separated fields are dropped silently, and fields
            ' after the fourth are ignored; for example, "KONFLIKT_POST|AB|123|Hviletid " gives
            ' the key "AB|Hviletid".
            If fields.Length >= 4 Then
                ' key = initials|beskrivelse (ignorer KONFLIKT_PRE/POST prefix)
                Dim key = fields(1) & "|" & fields(3).Trim()
                ' Because the key omits the date, and the set collapses duplicates, the same
                ' violation on several days counts once, so a difference only in dates or
                ' repetition is not detected.
                result.Add(key)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Tjekker om to konflikt-sæt er ens.
    ''' </summary>
    Private Shared Function AreSetsEqual(setA As HashSet(Of String), setB As HashSet(Of String)) As Boolean
        ' The count check is only a shortcut; SetEquals alone decides equality.
        If setA.Count <> setB.Count Then Return False
        Return setA.SetEquals(setB)
    End Function

    ''' <summary>
    ''' Returnerer sti til compare-loggen i temp-mappen.
    ''' Log-fil: RuleEngineCompare_yyyy-MM-dd.log
    ''' </summary>
    Private Shared Function GetLogPath() As String
        If _logPath Is Nothing Then
            ' The folder is created on demand the first time a difference is logged.
            Dim sandboxDir = Path.Combine(Path.GetTempPath(), "SydabexRuleEngine")
            If Not Directory.Exists(sandboxDir) Then
                Directory.CreateDirectory(sandboxDir)
            End If
            _logPath = Path.Combine(sandboxDir, "RuleEngineCompare_" & DateTime.Now.ToString("yyyy-MM-dd") & ".log")
        End If
        Return _logPath
    End Function

    ''' <summary>
    ''' Logger forskellene til en sandbox-mappe.
    ''' </summary>
    Private Shared Sub LogDifference(
        lokalnogle As String,
        plannr As String,
        id1 As Integer,
        initials As String,
        oldKonflikter As String,
        newKonflikter As String,
        oldRegelText As String,
        newRegelText As String,
        oldSet As HashSet(Of String),
        newSet As HashSet(Of String))

        Try
            Dim sb As New StringBuilder()
            ' Writes an 80-character separator line that starts each logged block.
            sb.AppendLine("=" & New String("="c, 79))
            sb.AppendLine("DIFFERENCE DETECTED: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            sb.AppendLine("Lokalnogle: " & lokalnogle & " | Plan: " & plannr & " | Id1: " & id1.ToString() & " | Initials: " & initials)
            sb.AppendLine("-" & New String("-"c, 79))

            ' Kun i gammel
            Dim onlyInOld As New HashSet(Of String)(oldSet)
            ' Keys reported only by the old engine.
            onlyInOld.ExceptWith(newSet)
            If onlyInOld.Count > 0 Then
                sb.AppendLine("KUN I GAMMEL MOTOR (" & onlyInOld.Count.ToString() & "):")
                For Each item In onlyInOld
                    sb.AppendLine("  - " & item)
                Next
            End If

            ' Kun i v2
            Dim onlyInNew As New HashSet(Of String)(newSet)
            ' Keys reported only by the new engine.
            onlyInNew.ExceptWith(oldSet)
            If onlyInNew.Count > 0 Then
                sb.AppendLine("KUN I V2 MOTOR (" & onlyInNew.Count.ToString() & "):")
                For Each item In onlyInNew
                    sb.AppendLine("  - " & item)
                Next
            End If

            ' Kort regelText-sammenligning
            sb.AppendLine("GAMMEL MOTOR RegelText:")
            If String.IsNullOrEmpty(oldRegelText) Then
                sb.AppendLine("  (tom)")
            Else
                ' The rule text is cut to at most 500 characters so that one difference cannot
                ' produce a very large log entry.
                sb.AppendLine("  " & oldRegelText.Substring(0, Math.Min(500, oldRegelText.Length)))
            End If

            sb.AppendLine("V2 MOTOR RegelText:")
            If String.IsNullOrEmpty(newRegelText) Then
                sb.AppendLine("  (tom)")
            Else
                sb.AppendLine("  " & newRegelText.Substring(0, Math.Min(500, newRegelText.Length)))
            End If

            sb.AppendLine()

            SyncLock _logLock
                ' Appends in UTF-8 and creates the file if it does not exist yet.
                File.AppendAllText(GetLogPath(), sb.ToString(), Encoding.UTF8)
            End SyncLock
        Catch
            ' Log-fejl må ikke forstyrre produktionen
        End Try
    End Sub

End Class
