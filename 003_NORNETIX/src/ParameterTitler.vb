' Loads job titles and shift-type rules from two web services into shared arrays. load_Titel
' passes the service reply to Titler_import_webservices. That method trusts the reply only when it
' contains the marker "SLUT"; otherwise it uses the still-encoded copy stored in Admin_server. A
' changed reply is saved in its encoded form, and it is decoded only when split into Titel pairs.
' load_ConvertRules resizes ConvertRule to the number of records returned and fills one ShiftTypes
' per record. Any error there is swallowed.
Imports System.Data.SqlClient

Public Class ParameterTitler

    Public Shared maxTitel As Integer

    ''' <summary>
    ''' Each row holds the first two "[" fields of one title record.
    ''' </summary>
    Public Shared Titel(150, 1) As String

    ''' <summary>
    ''' The initial size is replaced by the exact record count on each successful call to
    ''' load_ConvertRules.
    ''' </summary>
    Public Shared ConvertRule(100) As ShiftTypes

    Public Structure ShiftTypes
        Dim SHIFTTYPEID As String
        Dim SHIFTTYPELABEL As String
        Dim SHIFTTYPETXT As String
        Dim PRESENT As Integer
        Dim RULECHECK As Integer
        Dim SALARYSORT As String
        Dim DUTYCONVERSION As String
        Dim INSEMPTYDAYS As Integer
        Dim UNAVAILITYDEGREE As Integer
        Dim LEGITIMATION As Integer
        Dim SHIFTCONVERT As Integer
        Dim AVAILABILITYOPENHANDLING As Integer
        Dim ALLOWPUBLISH As Integer

    End Structure

    Public Shared Sub load_Titel()
        Try
            ' Eight seconds, or 2 when the connection is flagged as unavailable.
            Dim secondstimeout As Integer = 8

            If ParameterGrouddata.WebservicesConnection = False Then secondstimeout = 2
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim Titler_Ver As New Titler.TitlerSoapClient

            Titler_Ver.InnerChannel.OperationTimeout = New TimeSpan(0, 0, secondstimeout)
            Try
                Titler_import_webservices(Titler_Ver.HelloWorld("Titler"))
            Finally
                ' The client is aborted in every case, including after a successful call.
                Titler_Ver.Abort()
            End Try
        Catch ex As Exception
            ' An empty reply lacks "SLUT", so the titles are parsed from the stored database copy.
            Titler_import_webservices("")
            If Plan_funk.Logon_user IsNot Nothing Then
                If Plan_funk.Logon_user.Navn.ToString.ToLower.IndexOf("admin") = 0 Then MsgBox("Fejl i webservices ved hentning af Titler")
            End If

        End Try
    End Sub
    Public Shared Sub load_ConvertRules()

        Dim secondstimeout As Integer = 8
        Dim ConvertRuleList As String = ","

        If ParameterGrouddata.WebservicesConnection = False Then secondstimeout = 2
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim Rule_ShifttypeSoapClient As New NORNETIX.Rules.Rule_ShifttypeSoapClient


        Rule_ShifttypeSoapClient.InnerChannel.OperationTimeout = New TimeSpan(0, 0, secondstimeout)

        Try
            Dim ResultIn() As String = Rule_ShifttypeSoapClient.Shifttype("RulesNornetix2281")


            ' ReDim without Preserve discards the previous rules. A parse error later in the loop
            ' leaves the remaining entries at their defaults. An empty result gives a zero-length
            ' array.
            ReDim ParameterTitler.ConvertRule(ResultIn.Count - 1)
            Dim i As Integer = 0
            ' Unlike the "|" lists, this loop processes every element, including the last.
            Do Until i > ResultIn.Count - 1
                ' Each record needs 13 fields separated by Chr(255). The Integer fields are
                ' converted implicitly, so non-numeric text throws and is swallowed by the empty
                ' Catch.
                Dim SplitOne() As String = ResultIn(i).Split(Chr(255))

                ConvertRule(i).SHIFTTYPEID = SplitOne(0)
                ConvertRule(i).SHIFTTYPELABEL = SplitOne(1)
                ConvertRule(i).SHIFTTYPETXT = SplitOne(2)
                ConvertRule(i).PRESENT = SplitOne(3)
                ConvertRule(i).RULECHECK = SplitOne(4)
                ConvertRule(i).SALARYSORT = SplitOne(5)
                ConvertRule(i).DUTYCONVERSION = SplitOne(6)
                ConvertRule(i).INSEMPTYDAYS = SplitOne(7)
                ConvertRule(i).UNAVAILITYDEGREE = SplitOne(8)
                ConvertRule(i).LEGITIMATION = SplitOne(9)
                ConvertRule(i).SHIFTCONVERT = SplitOne(10)
                ConvertRule(i).AVAILABILITYOPENHANDLING = SplitOne(11)
                ConvertRule(i).ALLOWPUBLISH = SplitOne(12)

                ConvertRuleList = ConvertRuleList & SplitOne(5) & ","

                i = i + 1
            Loop


        Catch ex As Exception

        Finally
            Rule_ShifttypeSoapClient.Abort()
        End Try


    End Sub
    Private Shared Sub Titler_import_webservices(ByVal Titler_webservices As String)

        Dim Titler As String = ""

        Dim ds As New DataSet
        Dim objects() As Object = SQL_con("SELECT TOP 1 Titel, Id1 FROM Admin_server where Miljo = '" & Replace(ParameterGrouddata.Miljo, "'", "''") & "'", "Titel", "Titler_import_webservices", Nothing, True, True, "", "")
        ds = objects(0)

        Dim da As SqlDataAdapter = objects(1)

        ' "SLUT" marks a complete reply. It is removed wherever it occurs before the text is
        ' compared with the stored copy.
        If InStr(Titler_webservices, "SLUT") = 0 Then
            Titler = ds.Tables("Titel").Rows(0).Item("Titel").ToString
        Else
            Titler = Titler_webservices.Replace("SLUT", "")
            If ds.Tables("Titel").Rows(0).Item("Titel").ToString <> Titler Then
                ds.Tables("Titel").Rows(0).Item("Titel") = Titler
                SQL_SaveDataset(ds, da, "Titel", "Titler_import_webservices", Nothing, True, "", "", "")
            End If
        End If


        Titler = Titler.Replace("a_a", "å").Replace("A_A", "Å").Replace("a_e", "æ").Replace("A_e", "æ").Replace("o_e", "ø").Replace("O_E", "Ø").Replace("__", "§")


        Dim SplitText() As String = Titler.Split("|")
        Dim i As Integer = 0

        ' The text after the last "|" is ignored, and maxTitel counts the separators, so
        ' "A[x|B[y|" gives maxTitel = 2.
        Do Until i >= SplitText.Count - 1

            Dim SplitOne() As String = SplitText(i).Split("[")
            Titel(i, 0) = SplitOne(0)
            Titel(i, 1) = SplitOne(1)

            i = i + 1
        Loop


        maxTitel = SplitText.Count - 1

    End Sub


End Class
