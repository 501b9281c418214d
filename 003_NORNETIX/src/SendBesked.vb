Imports Independentsoft.Exchange

''' <summary>
''' Sends an e-mail from the logged-on user's Exchange mailbox without a window, with the same
''' service and credentials as Send_besked's EWS path.
''' </summary>
Public Class SendBesked
    Public Shared Sub SendEmail(Til As String, Emne As String, Html As String, Vedhaeftninger() As System.Net.Mail.Attachment)
        Dim credential As System.Net.ICredentials = System.Net.CredentialCache.DefaultCredentials
        If ParameterGrouddata.LoginMetodeAD <> "WindowsAuthentication" Then
            credential = New System.Net.NetworkCredential(If(ParameterGrouddata.EWS_server_version = "Office365", Logon_user.ExchangeEmail, ParameterGrouddata.OutlookLoginUsername), ParameterGrouddata.LoginPassword)
        End If
        Dim Service As New Service(ParameterGrouddata.EWS_server, credential)
        If ParameterGrouddata.EWS_server_version <> "Office365" Then Service.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)

        Dim item As New Message With {.Subject = Emne, .Body = New Body(Html, BodyType.HTML)}
        For Each a As String In Til.Split(";"c)
            If a.Trim <> "" Then item.ToRecipients.Add(New Mailbox(a.Trim))
        Next
        Dim id As ItemId = Service.CreateItem(item)
        For Each v As System.Net.Mail.Attachment In If(Vedhaeftninger, {})
            If v Is Nothing Then Continue For
            Dim Indhold As New IO.MemoryStream
            v.ContentStream.Position = 0
            v.ContentStream.CopyTo(Indhold)
            id.ChangeKey = Service.CreateAttachment(New FileAttachment With {.Name = v.Name, .Content = Indhold.ToArray}, id).RootItemChangeKey
        Next
        Service.Send(id)
    End Sub

    ''' <summary>
    ''' Mails Tekst to user Id1's Exchange address; plain text line breaks become HTML breaks.
    ''' </summary>
    Public Shared Sub SendEmailTilMotagere(Id1 As String, Overskrift As String, Tekst As String)
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        If InStr(u.ExchangeEmail, "@") > 0 Then SendEmail(u.ExchangeEmail, Overskrift, Tekst.Replace(vbCrLf, "<br>").Replace(vbLf, "<br>"), Nothing)
    End Sub
End Class
