''' <summary>
''' Sends one push notification through the NotificationService SOAP client, unless the
''' NoShowComponent setting contains "app" in any case or no department is given. Numeric user ids
''' are first mapped to their FatherID. A failed call aborts the client and the error is swallowed.
''' </summary>
Public Class NotificationCenter
    Public Shared Sub SendNotification1(User As String, Dep As String, HeadText As String, Message As String, Page As String, Dat As Integer, Id1 As String)
        If InStr(ParameterGrouddata.NoShowComponent.ToLower, "app") > 0 Then
            Exit Sub
        End If
        If Dep = "" Then
            Exit Sub
        End If
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        Dim SendN As New NotificationService.NotificationSoapClient

        ' Each numeric id between dashes is swapped for its FatherID only as a whole
        ' token.
        User = "-" & User.Trim("-") & "-"
        Dim ptr As String() = User.Trim("-").Split("-")
        For i = 0 To ptr.Length - 1
            If IsNumeric(ptr(i)) Then
                Dim Single_User As Object = New SingleUser
                Call All_Users.GetSingelUserFromId1(Single_User, ptr(i))
                ptr(i) = Single_User.FatherID & ""
            End If
        Next
        ' For "12-ab" the tokens are "12" and "ab"; only "12" is looked up, giving "-F-ab-" where
        ' F is its FatherID.
        User = "-" & String.Join("-", ptr) & "-"
        Try
            SendN.SendNotificaton(User.Trim("-"), Dep, HeadText.Replace("'", ""), Message.Replace("<br>", vbLf), Page, Dat, Id1)
            SendN.Close()
        Catch ex As Exception
            SendN.Abort()
        End Try

    End Sub

End Class
