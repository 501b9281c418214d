Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class ArbejdsTidsRegler



#Region "Variable"

    Private AllCoder As String
    Private AllCoderPayrolsystem As String = ""

    Public StregdagEfterVagt As String = "-0-1-2-3-4-5-6-"

    'Anvendt i BeregnTimer27 - NonDutyCodes som er uafhængige af om det er hverdag, weekend eller helligdag
    Public NonCodesWeekendsHolydays As String = ""

    Public ReturnNedskrivningsdageKommune(,) As String


    'Beskyttet teksten
    Private BFText As String = "BF."
    Private BF As String = ","
    Private FSH As String = ","
    Private RenBF As String = ","

#End Region

#Region "Kode beskrivelser"

    ''' <summary>
    ''' Finder alle koder som anvendes på Normalnormarbejdstiden 
    ''' </summary>
    ''' <param name="Payrolesystem"></param>
    ''' <param name="OverenskomstSD"></param>
    ''' <param name="Dat"></param>
    ''' <remarks></remarks>
    Private Sub FindAllCodes(ByVal Payrolesystem As String, ByVal OverenskomstSD As String, ByVal Dat As String)

        ' Skips the rebuild when the code-table list was last built for this payroll system. Only the
        ' code-table branch records the system, so the agreement branch rebuilds on every call.
        If AllCoderPayrolsystem = Payrolesystem AndAlso (OverenskomstSD = "0" OrElse OverenskomstSD = "") Then Exit Sub

        Dim i, q As Integer
        If OverenskomstSD = "0" OrElse OverenskomstSD = "" Then
            AllCoder = "-"

            For q = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
                If ParameterMttKoder_Helligdage.MTTKoder(q, 10).ToLower = Payrolesystem.ToLower Then
                    AllCoder &= ParameterMttKoder_Helligdage.MTTKoder(q, 1) & "-"
                End If
            Next
            AllCoderPayrolsystem = Payrolesystem
            Exit Sub
        End If

        ' CInt throws if Dat is not numeric.
        Dim dRowsSALARY() As DataRow = NORNETIX.NormClassSD.Find_Salarysort_Overenskomst(OverenskomstSD, CInt(Dat), "")
        AllCoderPayrolsystem = ""

        ' Codes are dash-delimited with dashes at both ends, so a search for "-001-" matches a
        ' whole code only, never part of "1001".
        AllCoder = "-AEA-/-*-000-001-002-099-ØNSKE-101-102-"

        For i = 0 To dRowsSALARY.Length - 1
            ' Adds each salary sort once, even if several rows share it.
            If InStr(AllCoder, "-" & dRowsSALARY(i).Item("SALARYSORT") & "-") = 0 Then
                AllCoder += dRowsSALARY(i).Item("SALARYSORT") & "-"
            End If
        Next

    End Sub

#End Region



End Class
