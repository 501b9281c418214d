Imports System.Data.SqlClient

''' <summary>
''' The department's users: each Bruger_planer row joined to its person's Bruger_a row (FatherId),
''' read once and handed out as SingleUser objects. Id1 is the UserID that plan cells hold as "[Id1]".
''' </summary>
Public Class All_Users
    Private Shared Brugere As DataTable
    Private Shared BrugereLnogle As String
    ' The SD periods of the users' institutions (Bruger_Planer_Data_SD_Production).
    Private Shared PerioderSD As DataTable
    ' SingleUser fields whose column has another name; every other field reads its own name.
    Private Shared ReadOnly Kolonner As New Dictionary(Of String, String) From {{"Id1", "UserID"}, {"PlanAnsat", "Plan_Ansat"}, {"EgenExchangeServer", "Egen_exchange_server"}, {"ExchangeEmail", "Exchange_Email"}, {"PrivateEmail", "Mail"}, {"Tjnr", "Tjnummer"}, {"AfsCode", "AfdKode"}}

    ''' <summary>
    ''' Reads the users again when Genindlaes, when none are read yet or the department changed.
    ''' </summary>
    Public Sub New(Genindlaes As Boolean)
        Laes(Genindlaes)
    End Sub

    Private Shared Sub Laes(Genindlaes As Boolean)
        If Genindlaes OrElse Brugere Is Nothing OrElse BrugereLnogle <> Lokalnogle Then
            Brugere = connect_db.SQL_con("SELECT * FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherId WHERE Lnogle = @Lnogle", "Brugere", "All_Users", {New SqlParameter("@Lnogle", If(Lokalnogle, ""))}).Tables("Brugere")
            BrugereLnogle = Lokalnogle
            Dim Inst() As String = Brugere.Rows.Cast(Of DataRow).Select(Function(r) r("Inst").ToString).Where(Function(i) i <> "").Distinct().ToArray()
            PerioderSD = connect_db.SQL_con("SELECT * FROM Bruger_Planer_Data_SD_Production WHERE InstCode IN (" & String.Join(", ", {"''"}.Concat(Inst.Select(Function(i, n) "@I" & n))) & ") ORDER BY StartDate", "SD", "All_Users",
                Inst.Select(Function(i, n) New SqlParameter("@I" & n, i)).ToArray()).Tables("SD")
            LastReadAllUsers = Now
        End If
    End Sub

    Private Shared Function Udfyld(ByRef User As SingleUser, r As DataRow) As SingleUser
        If User Is Nothing Then User = New SingleUser
        For Each f In GetType(SingleUser).GetFields()
            Dim kol As String = If(Kolonner.ContainsKey(f.Name), Kolonner(f.Name), f.Name)
            If r.Table.Columns.Contains(kol) AndAlso r(kol).ToString <> "" Then f.SetValue(User, Convert.ChangeType(r(kol), f.FieldType))
        Next
        Dim u As SingleUser = User
        User.PlanAnsatSD = String.Concat(From p As DataRow In PerioderSD.Rows Where p("InstCode").ToString = u.Inst AndAlso p("AfdCode").ToString = u.AfsCode AndAlso p("Tjnr").ToString = u.Tjnr AndAlso p("CPRSTR").ToString = u.CPRSTR AndAlso u.Tjnr <> ""
                                         Select p("StartDate").ToString & "|" & p("EndDate").ToString & "|" & p("Tjnr").ToString & "|" & p("Ansat_decimal").ToString & "|" & p("Beregningsregel").ToString.Trim & "|" & p("M_T_Lonnet").ToString & "|" & KodeForSHRegel(p) & ",")
        Return User
    End Function

    ''' <summary>
    ''' The code of the special-consideration (SH) rule in an SD period's record, read as PerioderFromSD
    ''' reads it: the encrypted DataBIN, else the plain Data.
    ''' </summary>
    Private Shared Function KodeForSHRegel(p As DataRow) As String
        Try
            Return PersonStructure.UdfyldStructure(TripleDES.Decrypt(CType(p("DataBIN"), Byte()))).Kode_for_SH_regel
        Catch ex As Exception
            Return If(p("Data").ToString.Length < 207, "", PersonStructure.UdfyldStructure(p("Data").ToString).Kode_for_SH_regel)
        End Try
    End Function

    Private Shared Function Find(kol As String, vaerdi As Object, Optional kol2 As String = Nothing, Optional vaerdi2 As Object = Nothing) As DataRow
        Laes(False)
        For Each r As DataRow In Brugere.Rows
            If r(kol).ToString = CStr(vaerdi) AndAlso (kol2 Is Nothing OrElse r(kol2).ToString = CStr(vaerdi2)) Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills User with the user whose Id1 is Id1; an unknown Id1 leaves it as it is.
    ''' </summary>
    Public Shared Sub GetSingelUserFromId1(ByRef User As SingleUser, Id1 As Object)
        Dim r As DataRow = Find("UserID", CStr(Id1).Trim("["c, "]"c))
        If r IsNot Nothing Then Udfyld(User, r)
    End Sub

    Public Shared Sub GetSingelUserFromTjnrAfcode(ByRef User As SingleUser, Tjnr As String, AfdCode As String)
        Dim r As DataRow = Find("Tjnummer", Tjnr, "AfdKode", AfdCode)
        If r IsNot Nothing Then Udfyld(User, r)
    End Sub

    Public Function GetMailFromId1(Id1 As Object) As String
        Dim u As New SingleUser
        GetSingelUserFromId1(u, Id1)
        Return u.ExchangeEmail
    End Function

    ''' <summary>
    ''' The ids written as "[Id1]" in a plan cell, in their order; "[4]x[9]" gives 4 and 9.
    ''' </summary>
    Public Shared Function GetAllId1_fromCell(Cell As String) As String()
        Return (From m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(Cell, ""), "\[([^\[\]]*)\]") Select m.Groups(1).Value).ToArray()
    End Function

    ''' <summary>
    ''' The users employed on the plan for some part of DatFra to DatTil (yyyymmdd).
    ''' </summary>
    Public Shared Function GetAllFromPlanEmployedBetweenDatesSingleUsers(Plannr As Integer, DatFra As Integer, DatTil As Integer) As SingleUser()
        Laes(False)
        Dim l As New List(Of SingleUser)
        For Each r As DataRow In Brugere.Rows
            Dim u As SingleUser = Udfyld(Nothing, r)
            If Plan_funk.Ansat_I_En_Del_Af_Perioden(Plannr, u.PlanAnsat, DatFra, DatTil, u.PlanAnsatSD) = "Ja" Then l.Add(u)
        Next
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' As above, as the rows Norm reads: Id1, "Inst/AfsCode/Tjnr" and PlanAnsatSD, with one empty row after the last.
    ''' </summary>
    Public Shared Function GetAllFromPlanEmployedBetweenDatesWithSingleusers(Plannr As Integer, DatFra As Integer, DatTil As Integer) As String(,)
        Dim u() As SingleUser = GetAllFromPlanEmployedBetweenDatesSingleUsers(Plannr, DatFra, DatTil)
        Dim a(u.Length, 2) As String
        For i As Integer = 0 To u.Length - 1
            a(i, 0) = u(i).Id1
            a(i, 1) = u(i).Inst & "/" & u(i).AfsCode & "/" & u(i).Tjnr
            a(i, 2) = u(i).PlanAnsatSD
        Next
        Return a
    End Function
End Class
