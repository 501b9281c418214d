''' <summary>
''' Holds one user's settings as public fields with no behaviour of its own. Every String field
''' starts as "" and every Integer field as 0, so a field that was never filled reads as empty or
''' zero rather than Nothing. Nothing in the class checks or links the values, so any consistency
''' between fields such as ID and Id1, or Kompetence and Kompetence_alle, depends on the code that
''' fills them.
''' </summary>
Public Class SingleUser


    Public ID As String = ""
    Public Navn As String = ""
    Public Afd As Integer = 0
    Public Bet As Integer = 0
    Public Titel As String = ""
    Public LDAPTitle As String = ""

    Public PlanAnsat As String = ""
    Public PlanAnsatSD As String = ""
    Public PlanAnsatSDSameCPRSTR As String = ""

    Public AfspLocal As String = ""

    Public Aktive As String = ""
    Public Oprettet As String = ""
    Public Lokal As String = ""
    Public Super As String = ""
    Public Bruger As String = ""
    Public EgenExchangeServer As String = ""
    Public ExchangeEmail As String = ""
    Public PrivateEmail As String = ""
    Public Title_Afsender As String = ""
    Public SuperUser As String = ""
    Public Log As String = ""
    Public Computer As String = ""
    Public Id1 As Integer = 0
    Public Kompetence_alle As String = ""
    Public Kompetence As String = ""
    Public OverviewPermission As String = ""
    Public LocalSingleRules As String = ""
    Public SendToMailSetAsRead As String = ""
    Public SendToMail As String = ""

    Public ShowSingleSignOn As String = ""


    Public Tlf As String = ""
    Public Tlfmob As String = ""
    Public TlfForetrukne As String = ""
    Public FatherID As String = ""

    Public TopInst As String = ""
    Public Inst As String = ""
    Public AfsCode As String = ""

    Public Tjnr As String = ""
    Public CPRSTR As String = ""

    Public SallaryApprove As String = ""
    Public FromDepLnogle As String = ""
    Public FromDepNormP As String = ""
    Public ToDepLnogle As String = ""
    Public ToDepNormP As String = ""

    Public samtykke48timer As String = ""

    Public Plustid As String = ""


End Class
