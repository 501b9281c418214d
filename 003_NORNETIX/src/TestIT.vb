''' <summary>
''' A form looks up one directory user by the RSD-CPRnr attribute or by account name, depending on
''' the Brugernavn checkbox, and shows the CPR, account name and mail in TextBox2. A configured LDAP
''' path that lacks "corp.example" is first replaced with a path built from RootDSE. The search
''' entry is then bound with the login settings from ParameterGrouddata. The search value passes
''' through LdapFilterValue before it goes into the filter. Any error ends in a message box.
''' </summary>
Public Class TestIT

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        Try

            If InStr(ParameterGrouddata.LDAP, "corp.example") = 0 Then
                Try
                    'STEP 1 Find LDAP path via Rootdse and defaultnamingcontext
                    Dim rootDSE As New DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                    Dim adServer As String = rootDSE.Properties("DNSHostName").Value
                    Dim domainNC As String = rootDSE.Properties("defaultNamingContext").Value
                    ParameterGrouddata.LDAP = "LDAP://" & adServer & "/" & domainNC
                Catch ex As Exception
                    'this code can only run if sysadmin login
                End Try
            End If

            ' Get the root of the network name space hierarchy
            Dim objRootEntry As New DirectoryServices.DirectoryEntry(ParameterGrouddata.LDAP)
            objRootEntry.AuthenticationType = DirectoryServices.AuthenticationTypes.Secure


            ' For the "corp.example" path the login name gets the "CORP\" domain prefix.
            If InStr(ParameterGrouddata.LDAP, "corp.example") > 0 Then
                objRootEntry.Username = "CORP\" & ParameterGrouddata.LoginUsername
            Else
                objRootEntry.Username = ParameterGrouddata.LoginUsername
            End If
            ' A password is set only when the login method is not WindowsAuthentication.
            If ParameterGrouddata.LoginMetodeAD.ToString <> "WindowsAuthentication" Then
                objRootEntry.Password = ParameterGrouddata.LoginPassword
            End If


            Dim objSearcher As New DirectoryServices.DirectorySearcher(objRootEntry)

            If Brugernavn.Checked = False Then
                objSearcher.Filter = "(RSD-CPRnr=" & LdapFilterValue(TextBox1.Text.Trim) & ")"
            Else
                objSearcher.Filter = "(SAMAccountName=" & LdapFilterValue(TextBox1.Text.Trim) & ")"
            End If
            objSearcher.FindOne()

            Dim myReturnValues As New Hashtable
            Dim userColl As DirectoryServices.SearchResultCollection
            userColl = objSearcher.FindAll()
            Dim SearchResult As DirectoryServices.SearchResult
            Dim Displayname As String = "", CPR As String = "", SAMAccountName As String = "", Email As String = ""
            ' Each attribute is read in its own Try, so a missing attribute yields "???" instead
            ' of ending the search; the CPR fallback also carries the lowercased error text.
            ' Values are overwritten for each result, so after the loop they hold the last
            ' result's values.
            For Each SearchResult In userColl
                Try
                    Displayname = SearchResult.GetDirectoryEntry().Properties("displayName").Value.ToString
                Catch ex As Exception
                    Displayname = "???"
                End Try
                Try
                    CPR = SearchResult.GetDirectoryEntry().Properties("RSD-CPRnr").Value.ToString

                Catch ex As Exception
                    CPR = "???" & ex.Message.ToLower
                End Try
                Try
                    SAMAccountName = SearchResult.GetDirectoryEntry().Properties("SAMAccountName").Value.ToString
                Catch ex As Exception
                    SAMAccountName = "???"
                End Try
                Try
                    Email = SearchResult.GetDirectoryEntry().Properties("mail").Value.ToString
                Catch ex As Exception
                    Email = "???"
                End Try
            Next
            userColl.Dispose()
            ' With no results, every variable is still empty, which leads to the not-found
            ' message.
            If Displayname <> "" OrElse CPR <> "" Then
                Try
                    TextBox2.Text = CPR.Replace("|", "") & vbCrLf & SAMAccountName.Replace("|", "") & vbCrLf & Email.Replace("|", "")
                Catch ex As Exception
                    TextBox2.Text = CPR
                End Try

            Else
                MsgBox("Ingen bruger med dette brugernavn")
            End If
        Catch ex As Exception
            ' Errors containing "Ukendt brugernavn" are shown as they are; others get a prefix
            ' naming the directory contact.
            If InStr(ex.Message.ToString, "Ukendt brugernavn") > 0 Then
                MsgBox(ex.Message.ToString)
            Else
                MsgBox("Fejl ved kontakt til AD: " & ex.Message.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Backslash, asterisk, parentheses and NUL are replaced by a backslash and their two-digit hex
    ''' code, so "a*(b)" becomes "a\2a\28b\29" and cannot change the filter's structure.
    ''' </summary>
    Private Function LdapFilterValue(Value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In Value
            Select Case c
                Case "\"c : sb.Append("\5c")
                Case "*"c : sb.Append("\2a")
                Case "("c : sb.Append("\28")
                Case ")"c : sb.Append("\29")
                Case ChrW(0) : sb.Append("\00")
                Case Else : sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

End Class
