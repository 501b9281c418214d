' Shared helpers: a reversible text encoding that turns each character into three digits, lookup
' of named folders, a retrying SQL Server query that fills a DataSet, assembly of the connection
' string from settings on Form1, and a date-string reorder. SQL_con builds every connection string
' through conn, which appends a 65-second connect timeout that SQL_con then swaps for 3 seconds on
' its first try.
Imports System
Imports System.IO.Compression
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports System.DirectoryServices
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Win32

Module Funtioner
    ''' <summary>
    ''' With Option Strict off, the digit string and 398 are added as numbers, so "A" (code 65)
    ''' becomes "463". CR and LF pass through unchanged.
    ''' </summary>
    Public Function scrambleon(ByVal Dat As String)
        Dim Dat2 As String = ""
        Dim i As Integer
        For i = 0 To Dat.Length - 1
            Dim Char1 As String = Asc(Dat.Substring(i, 1))
            If Char1 <> "13" And Char1 <> "10" Then

                Char1 = Char1 + 398
                If Char1 < 10 Then Char1 = "0" + Char1
                If Char1 < 100 Then Char1 = "0" + Char1
            Else
                If Char1 = "13" Then Char1 = vbCr
                If Char1 = "10" Then Char1 = vbLf
            End If

            Dat2 = Dat2 + Char1
            Char1 = ""
        Next
        Return Dat2
    End Function
    ''' <summary>
    ''' Reverses scrambleon by reading three digits at a time and subtracting 398. On a CR it
    ''' appends CRLF and skips two characters, so each CR must be followed by the LF that scrambleon
    ''' passed through.
    ''' </summary>
    Public Function scrambleoff(ByVal Dat As String)
        Dim Dat2 As String = ""
        Dim i As Integer

        Do While i < Dat.Length
            If Dat.Substring(i, 1) = vbCr Then

                Dat2 = Dat2 + vbCrLf
                i = i + 2
            Else
                Dim Char1 As String = Chr(Dat.Substring(i, 3) - 398)
                Dat2 = Dat2 + Char1
                Char1 = ""
                i = i + 3
            End If

        Loop
        Return Dat2
    End Function


    ''' <summary>
    ''' Key "C" gives the system drive letter plus a colon, such as "C:". "n" and its alias
    ''' "PlanerTXT" give the roaming application-data folder. "app" gives the executable's folder
    ''' with a nested Nornetix\Sydabex\Nornetix tail removed in either casing. Any other key shows a
    ''' message and returns "".
    ''' </summary>
    Public Function DrevC(ByVal c As String) As String
        Dim retur As String = ""
        If c = "PlanerTXT" Then c = "n"
        If c = "C" Then retur = (System.Environment.GetFolderPath(Environment.SpecialFolder.System)).Substring(0, 1) + ":"
        If c = "n" Then retur = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If c = "app" Then retur = System.IO.Path.GetDirectoryName(Application.ExecutablePath).Replace("\Nornetix\Sydabex\Nornetix", "").Replace("\nornetix\sydabex\nornetix", "")
        If c = "AppInstallFolder" Then retur = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        If retur = "" Then MsgBox("Fejl i DrevC")

        Return retur
    End Function
    ''' <summary>
    ''' Runs up to 11 rounds of up to 5 attempts each. It returns a DataSet, or with Commandbuilder
    ''' an array holding the DataSet and the adapter so changes can be posted back, typed as Object.
    ''' </summary>
    Public Function SQL_con(ByVal sqls As String, ByVal name As String, Optional ByVal Ref As String = "", Optional ByVal Commandbuilder As Boolean = False, Optional ByVal StopAtError As Boolean = True)
        Dim DS1 As New DataSet
        Dim DA1 As New SqlDataAdapter
        Dim DS3 As New DataSet
        Dim fejltekst As String = ""
        For t2 = 0 To 10
            Dim conn As New SqlConnection
            Dim OK As Boolean = False
            conn.ConnectionString = Funtioner.conn(0)
            For i = 0 To 4
                Try
                    ' The first try fails fast with a 3-second timeout. Later tries keep 65
                    ' seconds and add Pooling=false, so they open new physical connections.
                    If i = 0 Then conn.ConnectionString = Funtioner.conn(0).Replace(";Connect Timeout=65", ";Connect Timeout=3")
                    If i > 0 Then conn.ConnectionString = Funtioner.conn(0) + ";Pooling=false"
                    If conn.State <> ConnectionState.Open Then conn.Open()
                    DA1 = New SqlDataAdapter(sqls, conn)
                    DA1.Fill(DS3, name)
                    If Commandbuilder Then
                        ' The builder attaches itself to DA1 and supplies its insert, update and
                        ' delete commands.
                        Dim CB As SqlCommandBuilder = New SqlCommandBuilder(DA1)
                    End If

                    conn.Close()
                    OK = True
                Catch ex As Exception
                    fejltekst = ex.Message
                    If conn.State <> ConnectionState.Closed Then conn.Close()
                    ' With StopAtError False, the first failure returns DS3 as it stands, with no
                    ' retry.
                    If StopAtError = False Then Return DS3
                    ' From the third try on, a network error, matched on its Danish message text,
                    ' sets i to 4 so Next ends this round.
                    If i > 1 Then
                        If InStr(ex.Message, "Der opstod en netværksrelateret eller forekomstspecifik fejl") > 0 Then
                            i = 4
                        End If
                    End If
                    OK = False
                    Try
                        conn.Close()
                        System.Threading.Thread.Sleep(2000)
                    Catch ex3 As Exception
                    End Try
                End Try
                If OK Then Exit For

            Next
            If OK Then
                If Commandbuilder Then
                    Return New Object() {DS3, DA1, Nothing}
                Else
                    Return DS3
                End If
            End If




            If StopAtError = False Then Return DS3

            ' Each failed round shows a message box; after 11 rounds the function ends with no
            ' Return and yields Nothing.
            If StopAtError Then MsgBox("Kan ikke kontakte database   Fejl:" + fejltekst)
            If conn.State <> ConnectionState.Closed Then conn.Close()
        Next

    End Function
    Public Function conn(ByVal c As Integer) As String
        ' Form1.Serverstreng is changed in place, so the timeout is appended only once and then
        ' kept.
        If InStr(Form1.Serverstreng, "Connect Timeout") = 0 Then Form1.Serverstreng += ";Connect Timeout=65"
        If InStr(Form1.Serverstreng, "\SQLEXPRESS") > 0 Then
            Return "Data Source=" + Form1.Serverstreng + ";Initial Catalog=" + Form1.Databasenavn + ";User ID=" + Form1.Username + ";password=" + Form1.Password
        Else
            Return "Data Source=" + Form1.Serverstreng + ";Initial Catalog=" + Form1.Databasenavn + ";User ID=" + Form1.Username + ";password=" + Form1.Password
        End If
    End Function

    ''' <summary>
    ''' Reorders a fixed-width DD?MM?YYYY string into YYYYMMDD by character position; input shorter
    ''' than 10 characters throws.
    ''' </summary>
    Public Function datotodate(ByVal dat As String)
        Return dat.Substring(6, 4) + dat.Substring(3, 2) + dat.Substring(0, 2)
    End Function

End Module
