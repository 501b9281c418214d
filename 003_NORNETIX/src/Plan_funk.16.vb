' Planning helpers: one turns a plan's week count in a permission string into a permit end date,
' and one picks a day's start and end time from a schedule whose second block of seven days serves
' odd weeks. Also sets grid double buffering by reflection and orders GroupItem objects by
' FullName.
Imports System.Reflection

Partial Module Plan_funk

    Public Function FindUsersSuperPermitDateTo(ByVal Super As String, ByVal Plannr As String)

        ' A "-plan(n)" token other than "(Ø)" gives an end after n weeks; "-plan-" or "(Ø)" gives
        ' a date 3000 years ahead, and no token a date 1000 years back.
        If InStr(Logon_user.Super, "-" & Plannr & "(") > 0 AndAlso InStr(Logon_user.Super, "-" & Plannr & "(Ø)") = 0 Then
            Dim pos1 As Integer = Super.IndexOf("-" & Plannr & "(")
            Dim pos2 As Integer = Super.IndexOf(")", pos1)
            ' Leaves only the week count, e.g. "-12(U3)" becomes "3".
            Dim Antal As String = Super.Substring(pos1, pos2 - pos1 + 1).Replace("-" & Plannr, "").Replace("U", "").Replace("(", "").Replace(")", "")
            Dim aa As Date = DatoHelper.FindFirstDateInWeek(Date.Now)
            Dim bb As String = DatoHelper.datotodate(CStr(aa.AddDays(7 * Antal - 1)))
            ' Last day of the n-th week from this week's first date: 3 weeks gives first day plus
            ' 20.
            Return aa.AddDays(7 * Antal - 1)
        ElseIf InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse InStr(Logon_user.Super, "-" & Plannr & "(Ø)") > 0 Then
            Return Date.Now.AddYears(3000)
        Else
            Return Date.Now.AddYears(-1000)
        End If

    End Function

    Public Function GetAdvancedFunktionTime(ByVal MeetingTimeAdvanced As String, ByVal Dat As Integer)
        Dim Dage As String() = MeetingTimeAdvanced.Split(Chr(255))
        Dim Aa As Date = DatoHelper.datetodato(CStr(Dat), "")
        ' Sunday's 0 becomes -1, then 6, so Monday is 0.
        Dim Bid As Integer = CInt(Aa.DayOfWeek) - 1
        If Bid = -1 Then
            Bid = 6
        End If

        ' Odd weeks use the entry seven further on if present: Wednesday of week 5 gives index 9.
        If Int(DatoHelper.Date2Weeknumber(Aa)) / 2 <> Int(DatoHelper.Date2Weeknumber(Aa) / 2) Then
            If Dage.Count > (Bid + 7) Then
                Bid = Bid + 7
            End If
        End If
        Dim ReturnTime As String() = Dage(Bid).Split(Chr(254))
        Return ReturnTime(0) & "|" & ReturnTime(1)
    End Function

End Module

Public Module ExtensionMethods
    <System.Runtime.CompilerServices.Extension()>
    Public Sub DoubleBuffered(ByVal dgv As DataGridView, ByVal setting As Boolean)

        Try
            Dim dgvType As Type = dgv.[GetType]()
            dgvType.GetProperty("DoubleBuffered", CType(-1, BindingFlags))
            ' DoubleBuffered is not public, so reflection sets it; failures are ignored.
            Dim pi As PropertyInfo = dgv.[GetType]().GetProperty("DoubleBuffered", (BindingFlags.Instance Or BindingFlags.NonPublic))
            pi.SetValue(dgv, setting, Nothing)
        Catch ex As Exception

        End Try

    End Sub
End Module


Public Class GroupItemNameComparer
    Implements System.Collections.IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim firstItem As GroupItem = DirectCast(x, GroupItem)
        Dim secondItem As GroupItem = DirectCast(y, GroupItem)
        Return System.String.Compare(firstItem.FullName, secondItem.FullName, System.StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class
