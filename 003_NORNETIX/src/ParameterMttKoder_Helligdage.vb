' Downloads the shift codes and the holidays from a web service in one call, and parses each into
' a shared table that the rest of the program reads. load_mttkoder splits the reply on "@" and
' decodes the placeholder sequences into Danish letters and §. It passes the first part to
' MTTkoder_insat and the second to Helligdage_import. Each parser reads the single Admin_server
' row for the current Miljo. An empty argument makes a parser use the text stored in that row
' instead, and new text that differs from the stored copy is saved back once parsing has
' succeeded. Any failure falls back to the stored copy, and a message is shown only to users whose
' name starts with "admin".
Imports System.Data.SqlClient
Imports NORNETIX.Helligdage_Mttkoder_Ver2
Public Class ParameterMttKoder_Helligdage
    ''' <summary>
    ''' Column 0 is never filled. Columns 1 to 22 hold one shift code per row, from row 0 up to
    ''' maxMTTKoder - 1.
    ''' </summary>
    Public Shared MTTKoder(350, 22) As String

    ''' <summary>
    ''' One holiday per row, with columns 0 to 18 taken in order from the record's fields. Rows at
    ''' or past Helligdagemax may still hold values from an earlier load.
    ''' </summary>
    Public Shared Helligdage(30, 18) As String
    Public Shared Helligdagemax As Integer

    ''' <summary>
    ''' Field 1 of every holiday record, joined without separators.
    ''' </summary>
    Public Shared HelligdagePossible As String = ""


    Public Shared maxMTTKoder As Integer

    Public Shared Sub load_mttkoder(ByVal MTT_Koder_Version As String)
        Try

            ' The timeout is 18 seconds, or only 2 when the web-service connection is flagged as
            ' unavailable, so an offline start falls back to the stored copy quickly.
            Dim secondstimeout As Integer = 18

            If MTT_Koder_Version = "MTTKoder2_V3" Then MTT_Koder_Version = "MTTKoder2_V2"
            If ParameterGrouddata.WebservicesConnection = False Then secondstimeout = 2
            ' ServicePointManager is process-wide, so this sets TLS 1.2 for every later HTTP call
            ' as well.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim Helligdage_Mttkoder_Ver As New Helligdage_Mttkoder_Ver2SoapClient()

            Helligdage_Mttkoder_Ver.InnerChannel.OperationTimeout = New TimeSpan(0, 0, secondstimeout)
            Dim SplitText() As String = Nothing
            Try
                ' On success the channel is closed normally. On failure it is aborted and the
                ' exception goes to the outer Catch, which loads both tables from the database.
                SplitText = Helligdage_Mttkoder_Ver.Helligdage_MTT_Ver4("MTT_Helligdage", MTT_Koder_Version).Split("@")
                Helligdage_Mttkoder_Ver.Close()
            Catch ex As Exception
                Helligdage_Mttkoder_Ver.Abort()
                Throw
            End Try

            Try
                ' If parsing the service text throws, the table is parsed again from the database
                ' copy. If the reply had no "@", SplitText(1) below throws and only the holidays
                ' fall back.
                MTTkoder_insat(SplitText(0).Replace("a_a", "å").Replace("A_A", "Å").Replace("a_e", "æ").Replace("A_e", "æ").Replace("o_e", "ø").Replace("O_E", "Ø").Replace("__", "§"))
            Catch ex As Exception
                MTTkoder_insat("")
                If Plan_funk.Logon_user IsNot Nothing Then
                    ' The name is lower-cased and must start with "admin", so "Administrator" sees
                    ' the message and "sysadmin" does not.
                    If Plan_funk.Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then MsgBox("Fejl i webservices ved hentning af MTTkoder")
                End If
            End Try
            Try
                Helligdage_import(SplitText(1).Replace("a_a", "å").Replace("A_A", "Å").Replace("a_e", "æ").Replace("A_e", "æ").Replace("o_e", "ø").Replace("O_E", "Ø").Replace("__", "§"))
            Catch ex As Exception
                Helligdage_import("")
                If Plan_funk.Logon_user IsNot Nothing Then
                    If Plan_funk.Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then MsgBox("Fejl i webservices ved hentning af Helligdage")
                End If
            End Try

        Catch ex As Exception
            MTTkoder_insat("")
            Helligdage_import("")
            If Plan_funk.Logon_user IsNot Nothing Then
                If Plan_funk.Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then MsgBox("Fejl i webservices ved hentning af MTTkode og Helligdage")
            End If

        End Try
    End Sub

    Private Shared Sub MTTkoder_insat(ByVal MTTKod As String)
        Dim plus As String = ""
        Dim minus As String = ""
        Dim saveCache As Boolean = False

        Dim ds As New DataSet
        ' SQL_con returns the DataSet, with the table named "MTTKoder", in slot 0 and the adapter
        ' in slot 1. Rows(0) below needs the Miljo row to exist.
        Dim objects() As Object = SQL_con("SELECT TOP 1 Id1, MTTKoder FROM Admin_server where Miljo = '" & Replace(ParameterGrouddata.Miljo, "'", "''") & "'", "MTTKoder", "MTTkoder_insat", Nothing, True, True, "", "")
        ds = objects(0)
        Dim da As SqlDataAdapter = objects(1)

        plus = "*"
        minus = "/"

        ' The stored text is changed in the DataSet here, but it is written only at the end. A
        ' parse failure therefore never saves text that could not be parsed.
        If MTTKod = "" Then
            MTTKod = ds.Tables("MTTKoder").Rows(0).Item("MTTKoder").ToString
        Else
            If ds.Tables("MTTKoder").Rows(0).Item("MTTKoder").ToString <> MTTKod Then
                ds.Tables("MTTKoder").Rows(0).Item("MTTKoder") = MTTKod
                saveCache = True
            End If
        End If

        ' Records end with "|", and the loop stops before the last element, so "A[...|B[...|"
        ' gives two records and maxMTTKoder = 2. An empty text gives no records and maxMTTKoder =
        ' 0.
        Dim MTTSolit() As String = MTTKod.Split("|")

        maxMTTKoder = MTTSolit.Count - 1

        Dim i As Integer = 0
        Do Until i >= MTTSolit.Count - 1
            ' Fields are out of order here: field 2 goes to column 5, and fields 3 and 4 go to
            ' columns 3 and 4. Every record needs at least ten "[" fields, or the index throws.
            Dim SplitOne() As String = MTTSolit(i).Split("[")
            MTTKoder(i, 1) = SplitOne(0)
            MTTKoder(i, 2) = SplitOne(1)
            MTTKoder(i, 3) = SplitOne(3)
            MTTKoder(i, 4) = SplitOne(4)
            MTTKoder(i, 5) = SplitOne(2)
            MTTKoder(i, 6) = SplitOne(5)
            MTTKoder(i, 8) = SplitOne(6)
            MTTKoder(i, 9) = SplitOne(8)
            MTTKoder(i, 10) = SplitOne(9)
            If MTTKoder(i, 10) = "" Then MTTKoder(i, 10) = "SD"
            ' Optional columns are cleared first, so a shorter record does not keep what an
            ' earlier load left in that row.
            For c As Integer = 11 To 22
                MTTKoder(i, c) = Nothing
            Next
            If SplitOne.Length > 10 Then MTTKoder(i, 11) = SplitOne(10)
            If SplitOne.Length > 11 Then MTTKoder(i, 12) = SplitOne(11)
            If SplitOne.Length > 12 Then MTTKoder(i, 13) = SplitOne(12)
            If SplitOne.Length > 13 Then MTTKoder(i, 14) = SplitOne(13)
            If SplitOne.Length > 14 Then MTTKoder(i, 15) = SplitOne(14)
            If SplitOne.Length > 15 Then MTTKoder(i, 16) = SplitOne(15)
            If SplitOne.Length > 16 Then MTTKoder(i, 17) = SplitOne(16)
            If SplitOne.Length > 17 Then MTTKoder(i, 18) = SplitOne(17)
            If SplitOne.Length > 18 Then MTTKoder(i, 19) = SplitOne(18)
            If SplitOne.Length > 19 Then MTTKoder(i, 20) = SplitOne(19)
            If SplitOne.Length > 20 Then MTTKoder(i, 21) = SplitOne(20)
            If SplitOne.Length > 21 Then MTTKoder(i, 22) = SplitOne(21)



            ' A missing or non-numeric column 20 becomes 0, so later code can always convert it to
            ' a number.
            If IsNumeric(MTTKoder(i, 20)) = False Then MTTKoder(i, 20) = 0

            ' Field 7 is a whole percentage. For "25", 25*100 = 2500, and 2500/10000 gives 0.25.
            ' "33" is replaced by a fixed one-third text that uses a comma as the decimal
            ' separator. A non-numeric field 7 throws.
            If CInt(SplitOne(7)) > 0 Then
                MTTKoder(i, 7) = CInt(SplitOne(7) * 100) / 10000
                If SplitOne(7) = "33" Then MTTKoder(i, 7) = "0,33333333333"
            Else
                MTTKoder(i, 7) = 0
            End If

            ' Codes "*" and "/" are marker rows. Their columns 2 to 7 are overwritten with the
            ' symbol itself, a 2, and zeros, whatever the record contained.
            If MTTKoder(i, 1) = "*" Then
                MTTKoder(i, 2) = plus
                MTTKoder(i, 3) = plus
                MTTKoder(i, 4) = 2
                MTTKoder(i, 5) = 0
                MTTKoder(i, 6) = 0
                MTTKoder(i, 7) = 0

            End If
            If MTTKoder(i, 1) = "/" Then
                MTTKoder(i, 2) = minus
                MTTKoder(i, 3) = minus
                MTTKoder(i, 4) = 2
                MTTKoder(i, 5) = 0
                MTTKoder(i, 6) = 0
                MTTKoder(i, 7) = 0

            End If

            i = i + 1
        Loop
        i = 0
        If saveCache Then SQL_SaveDataset(ds, da, "MTTKoder", "MTTkoder_insat", Nothing, True, "", "", "")

    End Sub

    Private Shared Sub Helligdage_import(ByVal Helligd As String)
        ' These are set only when new text differs from the stored copy. Saving happens after the
        ' parse loop, so text that fails to parse is not stored.
        Dim saveDs As DataSet = Nothing
        Dim saveDa As SqlDataAdapter = Nothing
        ' A failed database read is ignored. Parsing then uses the argument as given, and an empty
        ' argument yields no holidays and Helligdagemax = 0.
        Try
            Dim ds As New DataSet
            Dim objects() As Object = SQL_con("SELECT TOP 1 Helligdage, Id1 FROM Admin_server where Miljo = '" & Replace(ParameterGrouddata.Miljo, "'", "''") & "'", "MTTKoder", "Helligdage_import", Nothing, True, True, "", "")
            ds = objects(0)

            Dim da As SqlDataAdapter = objects(1)

            If Helligd = "" Then
                Helligd = ds.Tables("MTTKoder").Rows(0).Item("Helligdage").ToString
            Else
                If ds.Tables("MTTKoder").Rows(0).Item("Helligdage").ToString <> Helligd Then
                    ds.Tables("MTTKoder").Rows(0).Item("Helligdage") = Helligd
                    saveDs = ds
                    saveDa = da
                End If
            End If

        Catch ex As Exception

        End Try



        Dim i As Integer = 0
        ' Each record needs 19 "[" fields, and at most 31 rows fit. A shorter record or more rows
        ' throws to the caller before anything is saved.
        Dim Helligdage_s() As String = Helligd.Split("|")
        HelligdagePossible = ""

        Do Until i >= Helligdage_s.Count - 1

            Dim SplitOne() As String = Helligdage_s(i).Split("[")
            Helligdage(i, 0) = SplitOne(0)
            Helligdage(i, 1) = SplitOne(1)
            ' This appends to a string that is reset before the loop, so each load adds the
            ' field-1 values once.
            HelligdagePossible = HelligdagePossible & SplitOne(1)
            Helligdage(i, 2) = SplitOne(2)
            Helligdage(i, 3) = SplitOne(3)
            Helligdage(i, 4) = SplitOne(4)
            Helligdage(i, 5) = SplitOne(5)
            Helligdage(i, 6) = SplitOne(6)
            Helligdage(i, 7) = SplitOne(7)
            Helligdage(i, 8) = SplitOne(8)
            Helligdage(i, 9) = SplitOne(9)
            Helligdage(i, 10) = SplitOne(10)
            Helligdage(i, 11) = SplitOne(11)
            Helligdage(i, 12) = SplitOne(12)
            Helligdage(i, 13) = SplitOne(13)
            Helligdage(i, 14) = SplitOne(14)
            Helligdage(i, 15) = SplitOne(15)
            Helligdage(i, 16) = SplitOne(16)
            Helligdage(i, 17) = SplitOne(17)
            Helligdage(i, 18) = SplitOne(18)

            i = i + 1
        Loop

        ' This uses the same trailing "|" rule as the shift codes: "x|y|" gives 2.
        Helligdagemax = Helligdage_s.Count - 1

        If saveDs IsNot Nothing Then
            Try
                ' A failed save is ignored, and the parsed holidays stay in use.
                SQL_SaveDataset(saveDs, saveDa, "MTTKoder", "Helligdage_import", Nothing, True, "", "", "")
            Catch ex As Exception

            End Try
        End If

    End Sub
End Class
