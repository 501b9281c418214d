''' <summary>
''' Signs a user in, either by typing a name and password or by a card read in the background. A
''' typed login first needs a matching row in Bruger_a, then a directory bind with the password.
''' Loading the form starts a minimized CheckInCard form, its reader thread and two polling timers.
''' Other code drops a card UID into CheckInNewCardUID or appends an Id1 to CheckInCardReg. The
''' timers pick these up, and once CheckInCardReg is non-empty the form closes. On closing, the
''' value is handed to the owner form and the shared field is cleared.
''' </summary>
Public Class Planread_new_login
    Public Shared Update
    Dim gemtOwner
    ''' <summary>
    ''' Holds the signed-in Id1. It is filled by a password login or by CheckId1In, and Timer2 and
    ''' FormClosing read it.
    ''' </summary>
    Public Shared CheckInCardReg As String = ""
    ''' <summary>
    ''' Holds a card UID left here by other code. TimerNewCardUID_Tick reads it and clears it.
    ''' </summary>
    Public Shared CheckInNewCardUID As String = ""

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim ds As DataSet
        ' Doubling single quotes keeps the typed name inside the SQL string literal. For example,
        ' O'Neil becomes O''Neil.
        ds = connect_db.SQL_con("select Top 1 * from Bruger_a where Bruger = '" & UsernameTextBox1.Text.Replace("'", "''") & "'", "Tekst", "MTTKoderDGV_CellContentClick", Nothing, False, True, "", "")
        If ds.Tables("Tekst").Rows.Count = 0 Then
            MsgBox("Ukendt bruger!!") '
            Exit Sub
        End If

        If InStr(LDAP, "corp.example") = 0 Then
            Try
                Using entry As New System.DirectoryServices.DirectoryEntry("LDAP://RootDSE")
                Dim DNSHostName As String = entry.Properties("DNSHostName").Value
                Dim rootDomainNamingContext As String = entry.Properties("defaultNamingContext").Value
                LDAP = "LDAP://" & DNSHostName & "/" & rootDomainNamingContext
                End Using
            Catch ex As Exception

            End Try

        End If

        Try

            Using entry As New System.DirectoryServices.DirectoryEntry(LDAP)

            entry.AuthenticationType = DirectoryServices.AuthenticationTypes.Secure
            If InStr(LDAP, "corp.example") > 0 Then
                ' Only that domain needs the CORP\ prefix on the user name.
                entry.Username = "CORP\" & UsernameTextBox1.Text
            Else
                entry.Username = UsernameTextBox1.Text
            End If

            If String.IsNullOrEmpty(PasswordTextBox1.Text) Then
                MsgBox("Brugernavn eller password forkert!")
                Exit Sub
            End If

            entry.Password = PasswordTextBox1.Text

            Using search As New DirectoryServices.DirectorySearcher(entry)

            search.Filter = "(SAMAccountName=" & EscapeLdapFilterValue(UsernameTextBox1.Text) & ")"
            ' The directory bind happens on the first search. Wrong credentials therefore throw
            ' here and end up in the outer Catch.
            search.FindOne()

            ' Søg i mapper

            Using results As DirectoryServices.SearchResultCollection = search.FindAll
            For Each result As DirectoryServices.SearchResult In results
                Try
                    ' Any directory match counts as success, and the Id1 comes from the database
                    ' row. If nothing matches, the loop is skipped and control reaches the error
                    ' message below.
                    CheckInCardReg = ds.Tables("Tekst").Rows(0).Item("Id1")
                    Me.Close()
                    Exit Sub
                Catch ex As Exception
                    MsgBox(ex.Message.ToString)
                End Try
            Next
            End Using
            End Using
            End Using

        Catch ex As Exception
            MsgBox("AD: " & ex.Message.ToString)
        End Try
        MsgBox("Brugernavn eller password forkert!")


    End Sub

    ''' <summary>
    ''' Turns filter metacharacters into a backslash and two hex digits, so a user name cannot
    ''' change the filter. For example, a*b becomes a\2ab.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In value
            Select Case c
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ChrW(0)
                    sb.Append("\00")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Pressing Enter in either text box runs the login click.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UsernameTextBox1.KeyDown, PasswordTextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button1.PerformClick()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub CheckIn_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The timers and the card thread are stopped first, so nothing writes CheckInCardReg
        ' during the handoff.
        Timer2.Enabled = False

        CheckInCard.StopThread()
        ' max 10 sec
        TimerNewCardUID.Enabled = False

        If CheckInCardReg <> "" Then

            ' The owner is late-bound, so its CheckInCardReg and LoginButton are only resolved at
            ' run time.
            With CType(Owner, Object)
                .CheckInCardReg = CheckInCardReg
                .LoginButton.text = "Bruger: " & DatoHelper.Id1toID(CheckInCardReg, "")
                ' Clearing the field makes the next time the form opens start empty.
                CheckInCardReg = ""
            End With
        End If
    End Sub


    Private Sub CheckIn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With CType(Owner, Object)
            .CheckBoxFremmodte.Checked = True
            gemtOwner = Owner
        End With
        Dim myForm = New CheckInCard
        myForm.Owner = Me
        myForm.ShowInTaskbar = False
        myForm.WindowState = FormWindowState.Minimized
        myForm.Show()
        CheckInCard.StartThread()
        TimerNewCardUID.Enabled = True
        ' Timer2 polls for a login result, while TimerNewCardUID polls for unknown cards.
        Timer2.Enabled = True
    End Sub
    Sub CheckNewCardIn(CardNr As String)
        Dim msg As String
        Dim capt As String
        msg = "Vil du registere kortet?"
        capt = "Ukendt kort!"
        ' Only a Yes answer opens the registration dialog. The card number is passed through the
        ' shared RegCard field.
        If MessageBox.Show(msg, capt, MessageBoxButtons.YesNo) <> DialogResult.Yes Then
        Else
            Dim NewCard = New CheckInCardNew
            CheckInCardNew.RegCard = CardNr
            NewCard.Left = 900
            NewCard.Top = 300
            NewCard.ShowDialog()

        End If
    End Sub

    Private Sub TimerNewCardUID_Tick(sender As Object, e As EventArgs) Handles TimerNewCardUID.Tick
        ' The timer is turned off while a card is handled. This keeps ticks from stacking up
        ' during the modal dialog.
        TimerNewCardUID.Enabled = False
        If CheckInCard.bStopThread = True Then
            ' form lukkes
        Else
            If CheckInNewCardUID <> "" Then

                ' Card reading is paused while the dialog is open and resumed after it closes.
                CheckInCard.bStopThread = True
                Dim CardNr = CheckInNewCardUID
                CheckInNewCardUID = ""
                TimerNewCardUID.Enabled = False
                CheckNewCardIn(CardNr)
                CheckInCard.bStopThread = False
                CheckInCard.Refresh()
            End If

            TimerNewCardUID.Enabled = True
        End If
    End Sub
    Sub CheckId1In(Id1 As String)
        Dim openForms As System.Windows.Forms.FormCollection = Application.OpenForms

        If (openForms.OfType(Of Planread_new_login).Any) Then
            Dim CheckInForm As Object = openForms.Item("Planread_new_login")
            ' Appending a value to an empty field simply sets it. Timer2 then sees the value and
            ' closes the form.
            CheckInForm.CheckInCardReg += Id1
        End If
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        ' Any non-empty result closes the form, which runs the FormClosing handoff.
        If CheckInCardReg <> "" Then
            Timer2.Enabled = False
            Dim Forsender = Owner
            Close()
            Exit Sub
        End If
    End Sub


End Class
