''' <summary>
''' Handles classification of work codes by type (presence, category, FEA, BF, etc.)
''' </summary>
Public Class WorkTimeCodeClassifier
    ' Code classifications
    Public ReadOnly Property CodesWithTimes As New HashSet(Of String)
    Public ReadOnly Property ActivePresenceCodes As New HashSet(Of String)
    Public ReadOnly Property FEACodes As New HashSet(Of String)
    Public ReadOnly Property PresenceCategory0Codes As New HashSet(Of String)
    Public ReadOnly Property BFCodes As New HashSet(Of String)
    Public ReadOnly Property PureBFCodes As New HashSet(Of String)
    Public ReadOnly Property FSHCodes As New HashSet(Of String)

    ' BF text accumulation
    Public Property BFText As String = "BF."

    ' Context
    Public Property IsOverlage As Boolean

    ''' <summary>
    ''' Classifies all codes based on MMT_Koder data
    ''' </summary>
    Public Sub ClassifyAllCodes(ByVal mttKoder As String(,), ByVal overenskomst As String,
                                      ByVal overlage As Boolean, ByVal lokalnogle As String)
        ' Store context
        Me.IsOverlage = overlage
        ' The sets are cleared before the Overlage codes are added, so reusing an instance for
        ' another employee does not keep old codes. BFText is reset to its starting value here.
        ClearAllClassifications()
        BFText = "BF."

        ' Overlage has special active presence codes
        If overlage Then
            ' For Overlage these are set up front because ShouldSkipCode lets only these codes and
            ' AEA reach the loop.
            ActivePresenceCodes.Add("851")
            ActivePresenceCodes.Add("853")
            ActivePresenceCodes.Add("866")
            ActivePresenceCodes.Add("602")
            PresenceCategory0Codes.Add("851")
            PresenceCategory0Codes.Add("853")
            PresenceCategory0Codes.Add("866")
            PresenceCategory0Codes.Add("602")
        End If
        ' Process each code in MMT_Koder
        Dim i As Integer
        Dim code As String

        i = 0
        Do
            ' Reading stops at the first row with no code. The array needs 351 rows or an empty
            ' row before its end, and at least 12 columns, or indexing throws.
            If mttKoder(i, 1) Is Nothing Then Exit Do

            code = mttKoder(i, 1).ToString()

            ' Skip certain codes based on context
            If Not ShouldSkipCode(code, overlage) Then
                ' Classify this specific code
                ClassifySingleCode(code, mttKoder, i)
            End If
            i = i + 1
        Loop While i <= 350
        ' Set fixed BF codes
        For Each bfCode In {"903", "700", "PF", "FSH", "SHF", "SH", "FO", "BFE"}
            ' The fixed BF codes are added only after the loop. During the loop, the BF check
            ' before the active-presence test sees only codes already marked BF from column 11.
            BFCodes.Add(bfCode)
        Next

        For Each pureBfCode In {"700", "903", "PF", "BFE"}
            PureBFCodes.Add(pureBfCode)
        Next

        ' Remove BF codes from active presence
        For Each bfCode In BFCodes
            ' This enforces that no code is both BF and active presence, including fixed codes
            ' like 700 that were added as active during the loop.
            ActivePresenceCodes.Remove(bfCode)
        Next

        ' Apply institution-specific rules
        ApplyInstitutionSpecificRules(lokalnogle)
    End Sub

    ''' <summary>
    ''' Classifies a single code based on its MMT_Koder entry
    ''' </summary>
    Private Sub ClassifySingleCode(ByVal code As String, ByVal mttKoder As String(,), ByVal index As Integer)
        Dim type As String = mttKoder(index, 4) ' Type (0=presence, etc)
        Dim kroniker As String = mttKoder(index, 5) ' Requires times (1,2=kronik)
        Dim aktivProcent As String = mttKoder(index, 7) ' Active percentage
        Dim beskrivelse As String = mttKoder(index, 2) ' Description
        Dim bfType As String = mttKoder(index, 11) ' BF type

        ' Check if FEA code
        If IsFEACode(code, beskrivelse, IsOverlage) Then
            FEACodes.Add(code)

            ' FEA codes also skip UpdateBFText.
            Exit Sub ' FEA codes are not included in other classifications
        End If


        ' Classify BF codes
        If Not String.IsNullOrEmpty(bfType) Then
            ClassifyBFCode(code, bfType)
        End If

        ' Check if code requires times
        If code = "640" Then

        Else

            If kroniker = "1" OrElse kroniker = "2" Then
                CodesWithTimes.Add(code)
            End If

        End If

        ' Check if presence code category 0
        If type = "0" Then
            PresenceCategory0Codes.Add(code)
        End If

        ' Check if active presence code (not BF)
        If Not BFCodes.Contains(code) AndAlso IsActivePresenceCode(code, aktivProcent, mttKoder(index, 6)) Then
            ActivePresenceCodes.Add(code)
        End If

        ' Update BF text if needed
        UpdateBFText(code)
    End Sub

    ''' <summary>
    ''' Determines if a code is a FEA code
    ''' </summary>
    Private Function IsFEACode(ByVal code As String, ByVal beskrivelse As String, ByVal overlage As Boolean) As Boolean
        ' Skip FEA check for Overlage
        If overlage Then
            Return False
        End If

        ' Check if in FEA range (831-859)
        If IsNumeric(code) Then
            Dim codeNum As Integer = CInt(code)
            ' The range is inclusive. Non-numeric codes such as PF skip this range test.
            If codeNum >= 831 AndAlso codeNum <= 859 Then
                Return True
            End If
        End If

        ' Check known FEA codes
        If InStr("-839-841-847-848-607-608-609-644-645-646-653-656-859-851-852-853-854-855-856-857-859-861-863-864-865-866-867-868-869-871-872-873-874-875-876-877-878-879-", "-" & code & "-") > 0 Then
            Return True
        End If

        ' Check description prefix
        If Not String.IsNullOrEmpty(beskrivelse) AndAlso beskrivelse.Length >= 3 Then
            ' The match ignores case, so a description starting with "FEA" or "Fea" also counts.
            ' The length guard keeps Substring from throwing.
            If beskrivelse.ToLower().Substring(0, 3) = "fea" Then
                Return True
            End If
        End If

        ' Special cases
        If code = "250" OrElse code = "321" Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Classifies BF type codes
    ''' </summary>
    Private Sub ClassifyBFCode(ByVal code As String, ByVal bfType As String)
        ' Any bfType other than BF, BFE, RenBF or FSH leaves the code out of all BF sets.
        If bfType = "BF" OrElse bfType = "BFE" Then
            BFCodes.Add(code)

            Exit Sub
        End If
        If bfType = "RenBF" Then
            PureBFCodes.Add(code)
            BFCodes.Add(code)
            Exit Sub
        End If
        If bfType = "FSH" Then
            FSHCodes.Add(code)
            BFCodes.Add(code)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Determines if a code is an active presence code
    ''' </summary>
    Private Function IsActivePresenceCode(ByVal code As String, ByVal aktivProcent As String, ByVal timer As String) As Boolean
        ' Check excluded codes
        If InStr("-380-001-002-003-099-430-", "-" & code & "-") > 0 Then
            Return False
        End If

        ' Check active percentage (75%+ considered active)
        If IsNumeric(aktivProcent) AndAlso Convert.ToDouble(CDec(aktivProcent)) >= 0.75 Then
            Return True
        End If

        ' Check for time-based activation
        If Not String.IsNullOrEmpty(timer) AndAlso IsNumeric(timer) AndAlso CInt(timer) > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Updates the BF text based on the classified code
    ''' </summary>
    Private Sub UpdateBFText(ByVal code As String)
        ' BFText changes only from its starting value, so the first of 700 or PF met in table
        ' order wins.
        If BFText = "BF." AndAlso code = "700" Then
            BFText = "BF"
        End If

        If BFText = "BF." AndAlso code = "PF" Then
            BFText = "PF"
        End If
    End Sub

    ''' <summary>
    ''' Determines if a code should be skipped in classification
    ''' </summary>
    Private Function ShouldSkipCode(ByVal code As String, ByVal overlage As Boolean) As Boolean
        If overlage Then
            ' For Overlage, only consider specific codes
            Return InStr(",851,853,866,602,AEA,", "," & code & ",") = 0
        Else
            ' For non-Overlage, skip AEA codes
            Return code = "AEA"
        End If
    End Function

    ''' <summary>
    ''' Applies institution-specific classification rules
    ''' </summary>
    Private Sub ApplyInstitutionSpecificRules(ByVal lokalnogle As String)
        If lokalnogle.ToLower = "bitorrenix_046" Then
            FEACodes.Add("853")
            FEACodes.Add("854")
            FEACodes.Add("855")
            FEACodes.Add("856")
            FEACodes.Add("536")
            FEACodes.Add("537")
            FEACodes.Add("538")
            FEACodes.Add("539")
            FEACodes.Add("535")
        End If
    End Sub
    ''' <summary>
    ''' Clears all classification data
    ''' </summary>
    Private Sub ClearAllClassifications()
        CodesWithTimes.Clear()
        ActivePresenceCodes.Clear()
        FEACodes.Clear()
        PresenceCategory0Codes.Clear()
        BFCodes.Clear()
        PureBFCodes.Clear()
        FSHCodes.Clear()
    End Sub

    ''' <summary>
    ''' Checks if a code requires times
    ''' </summary>
    Public Function RequiresTimes(ByVal code As String) As Boolean
        ' Lookups use the default comparer, so they are exact and case-sensitive: pf does not
        ' match PF.
        Return CodesWithTimes.Contains(code)
    End Function

    ''' <summary>
    ''' Checks if a code is an active presence code
    ''' </summary>
    Public Function IsActivePresence(ByVal code As String) As Boolean
        Return ActivePresenceCodes.Contains(code)
    End Function

    ''' <summary>
    ''' Checks if a code is a FEA code
    ''' </summary>
    Public Function IsFEA(ByVal code As String) As Boolean
        Return FEACodes.Contains(code)
    End Function

    ''' <summary>
    ''' Checks if a code is a BF code
    ''' </summary>
    Public Function IsBF(ByVal code As String) As Boolean
        Return BFCodes.Contains(code)
    End Function

    ''' <summary>
    ''' Checks if a code is a Pure BF code
    ''' </summary>
    Public Function IsPureBF(ByVal code As String) As Boolean
        Return PureBFCodes.Contains(code)
    End Function
End Class
