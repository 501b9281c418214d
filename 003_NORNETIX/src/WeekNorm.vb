Imports System.Data.SqlClient

''' <summary>
''' The week norms saved when a week plan is released: for each employee the norm of the week
''' (Norm.GetNormForId2's EnkeltUgeNorm, in thousandths) is kept in table WeekNorm by UserID, plan
''' and the week's Monday, with the employee's Inst, AfdCode, Tjnr and CPRSTR.
''' </summary>
Module WeekNorm
    ''' <summary>
    ''' Saves the norm of the week Fra (yyyymmdd) for the ids in Ids (any separators). Sender,
    ''' Til and Genberegn are not needed to save it.
    ''' </summary>
    Public Sub WeekNormSave(Sender As Object, Ids As String, Fra As Object, Til As Object, NormParameter As Norm.NormParameter, Plannr As Object, Genberegn As Boolean)
        Dim Mandag As Integer = CInt(datotodate(FindFirstDateInWeek(datetodato(Fra))))
        Dim Beregner As New Norm(Lokalnogle, datetodato(Mandag), ParameterMttKoder_Helligdage.MTTKoder, NormParameter, Nothing, True, "", 0, "", 0, 0, "")
        For Each Id As String In System.Text.RegularExpressions.Regex.Matches(If(Ids, ""), "\d+").Cast(Of System.Text.RegularExpressions.Match).Select(Function(m) m.Value).Distinct
            Dim u As New SingleUser
            All_Users.GetSingelUserFromId1(u, Id)
            If u.Id1 = 0 Then Continue For
            Dim r As Norm.ReturnStruct = Beregner.GetNormForId2(Lokalnogle, u, Mandag, "xx", 30000101)
            Dim p() As SqlParameter = {New SqlParameter("@UserID", u.Id1), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(Plannr)), New SqlParameter("@Mandag", Mandag), New SqlParameter("@Norm", r.EnkeltUgeNorm),
                New SqlParameter("@CPRSTR", u.CPRSTR), New SqlParameter("@Tjnr", u.Tjnr), New SqlParameter("@AfdCode", u.AfsCode), New SqlParameter("@Inst", u.Inst)}
            connect_db.SQL_command("DELETE FROM WeekNorm WHERE UserID = @UserID AND Lnogle = @Lnogle AND Aplan = @Aplan AND MondayDate = @Mandag; INSERT INTO WeekNorm (UserID, Lnogle, Aplan, MondayDate, Norm, CPRSTR, Tjnr, AfdCode, Inst) VALUES (@UserID, @Lnogle, @Aplan, @Mandag, @Norm, @CPRSTR, @Tjnr, @AfdCode, @Inst)", "WeekNormSave", p)
        Next
    End Sub
End Module
