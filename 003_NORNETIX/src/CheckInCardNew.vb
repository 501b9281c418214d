' Links the card id held in RegCard to a user account once the user proves who they are. The OK
' handler looks the user up in Bruger_a and compares the stored password with the encoded entry.
' On a match it writes RegCard as that user's CardId, checks the user in through
' CheckIn.CheckId1In and closes. For a known user whose password differs, it retries the same
' credentials against a directory server, and a found account gets the same update. Pressing Enter
' in either text box goes through the OK button.
Imports System.DirectoryServices
Imports System.Reflection.Emit

Public Class CheckInCardNew
    ''' <summary>
    ''' Card id to register; set it before OK is clicked, because both update paths write it into
    ''' CardId with its single quotes doubled.
    ''' </summary>
    Public Shared RegCard As String


    Private Sub CheckInCardNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        Dim Bruger_Pass As DataSet = connect_db.SQL_con("select Top 1 * from Bruger_a where Bruger = '" & Replace(UsernameTextBox1.Text, "'", "''") & "'", "Tekst", "MTTKoderDGV_CellContentClick", Nothing, False, True, "", "")

        ' Top 1 limits the count to 0 or 1, so the Else branch is reached only for a known user
        ' whose password did not match.
        If Bruger_Pass.Tables("Tekst").Rows.Count = 0 Then
            MsgBox("Ukendt bruger!!")
        ElseIf Bruger_Pass.Tables("Tekst").Rows.Count = 1 AndAlso Bruger_Pass.Tables("Tekst").Rows(0).Item("Pass") = Encoder.Encodetext(PasswordTextBox1.Text) Then
            connect_db.SQL_command("Update Bruger_a Set CardId = '" & Replace(RegCard, "'", "''") & "' where Id1 =" & Bruger_Pass.Tables("Tekst").Rows(0).Item("Id1"), "", Nothing, True, "")
            CheckIn.CheckId1In(Bruger_Pass.Tables("Tekst").Rows(0).Item("Id1"))
            MsgBox("Kort registreret!")
            Dim frms As FormCollection = Application.OpenForms
            ' If a Planread_new_login form is open, sets its CheckInCardReg field; the directory
            ' path further down does not do this.
            If frms.OfType(Of Planread_new_login).Any Then
                CType(frms("Planread_new_login"), Planread_new_login).CheckInCardReg = 5
            End If
            Close()
        Else

            Dim DN As String
            Dim SvrName As String
            If InStr(ParameterGrouddata.LDAP, "corpnet.example") = 0 Then

                Try
                    Using dse As New DirectoryEntry("LDAP://RootDSE")
                    SvrName = dse.Properties("DNSHostName").Value
                    DN = dse.Properties("defaultNamingContext").Value
                    ParameterGrouddata.LDAP = ("LDAP://" & SvrName & "/" & DN)
                    End Using
                Catch ex As Exception
                End Try
            End If


            Try
                Using entry As New DirectoryEntry(ParameterGrouddata.LDAP)
                entry.AuthenticationType = AuthenticationTypes.Secure
                If InStr(ParameterGrouddata.LDAP, "corpnet.example") > 0 Then
                    entry.Username = "corpnet\" & UsernameTextBox1.Text
                Else
                    entry.Username = UsernameTextBox1.Text
                End If

                entry.Password = PasswordTextBox1.Text


                Dim Searcher As New DirectorySearcher(entry)
                Searcher.Filter = "(SAMAccountName=" & EscapeLdapFilterValue(UsernameTextBox1.Text) & ")"
                ' Its result is discarded; the call forces the bind, so bad credentials throw here
                ' and end in the outer catch before the final failure message.
                Searcher.FindOne()
                Dim results As New Hashtable
                Using searchresults As SearchResultCollection = Searcher.FindAll()



                ' Only the first result is used, since it registers the card and exits; with no
                ' results control falls through to the failure message.
                For Each searchresult As SearchResult In searchresults
                    Try
                        connect_db.SQL_command("Update Bruger_a Set CardId = '" & Replace(RegCard, "'", "''") & "' where Id1 =" & Bruger_Pass.Tables("Tekst").Rows(0).Item("Id1"), "", Nothing, True, "")
                        CheckIn.CheckId1In(Bruger_Pass.Tables("Tekst").Rows(0).Item("Id1"))
                        MsgBox("Kort registreret!")
                        Close()
                        Exit Sub
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Next
                End Using
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            MsgBox("Brugernavn eller password forkert!")
        End If

    End Sub


    ''' <summary>
    ''' Escapes the characters that have special meaning in an LDAP filter as a backslash and two
    ''' hex digits, so "a*b" becomes "a\2ab".
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In value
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

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub UsernamePassword_KeyDown(sender As Object, e As KeyEventArgs) Handles PasswordTextBox1.KeyDown, UsernameTextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            OK.PerformClick()
        End If
    End Sub

End Class
