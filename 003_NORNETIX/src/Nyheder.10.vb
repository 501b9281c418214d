' Holds the handlers and helpers of the Nyheder form that fill, filter, paint and page the
' combined list of news, messages and mail in EmailDGV, route its rows to the reading pane, and
' open or remove attachments. List_Folder_treeview is the main refresh path: it shows the wait
' panel, starts the folder-tree thread once, fills the list with news, then messages, then unread
' mail, sorts it by DatoTid, repaints it and shows the first row. The Hent_email and Hent_PM
' clicks store the user's choice in Bruger_a and then rerun that refresh. Stored attachments are
' decrypted from Encrypted_vedhaftninger_placering, while mail attachments are copied or
' downloaded into the Upload temp folder under DrevC() before they are opened. The webbrowserbusy
' flag and tap_navne1 are shared form state that this refresh and repaint set.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Threading
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports System.Web
Imports Independentsoft.Exchange

Partial Public Class Nyheder
    Inherits Form

    ''' <summary>
    ''' The branch is chosen by the sender's Name, so one handler can serve both the
    ''' stored-attachment list and the mail-attachment list. All members are reached late-bound on
    ''' Object.
    ''' </summary>
    Private Sub ListViewFiler_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewFiler.SelectedIndexChanged
        If sender.name = "ListViewFiler" Then
            ' Stored attachments open only while the encrypted attachment folder can be reached.
            ' Otherwise the user gets a message and nothing is opened.
            Dim Folder As New System.IO.DirectoryInfo(Encrypted_vedhaftninger_placering)
            If Folder.Exists = True Then
                ' Selecting an item with empty text opens nothing.
                If sender.focuseditem.text <> "" Then
                    Aben_vedhaftet_fil(sender.focuseditem.text)
                End If
            Else
                MsgBox("Ingen kontakt til bibliotek - ikke muligt at hente fil")
            End If
        End If
        If sender.name = "EmailListView" Then
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim idfil As String = sender.focuseditem.tag
                Dim vedhaeftning As String = Path.GetFileName(CStr(sender.focuseditem.text))

                ' An item tagged "Downloaded" already had its file written to Upload by an earlier
                ' selection, so the mail server is not asked again.
                If sender.focuseditem.tag <> "Downloaded" Then
                    Dim i As Integer = EmailDGV.CurrentRow.Index
                    ' The current mail row gives the message id, and with the row index it names
                    ' the local folder where that mail's files may already be saved.
                    Dim foldernavn As String = Get_folder_name(EmailDGV.Rows(i).Cells("FullEmail_adress").Value.ToString, i.ToString)

                    ' A copy saved with the mail is copied into Upload, but only when Upload has
                    ' no file of that name yet. An existing file there is reused as it is.
                    If System.IO.File.Exists(DrevC() & "\Nornetix\HOStemp\TempFiler\emails\" & foldernavn & "\" & vedhaeftning) = True Then
                        If System.IO.File.Exists(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning) = False Then
                            System.IO.File.Copy(DrevC() & "\Nornetix\HOStemp\TempFiler\emails\" & foldernavn & "\" & vedhaeftning, DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning)
                        End If
                    Else
                        ' Without a local copy, the attachment is fetched from the mail server
                        ' through the Exchange library, unless Upload already has it.
                        If System.IO.File.Exists(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning) = False Then
                            Try
                                Dim attachmentnavn As String = DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning
                                Dim service As Service = New Independentsoft.Exchange.Service()
                                ' Windows authentication uses the process's own credentials.
                                ' Otherwise the login password is paired with the Outlook user
                                ' name, or with the user's Exchange address when the server
                                ' version is "Office365".
                                If LoginMetodeAD = "WindowsAuthentication" Then
                                    Dim credentials As ICredentials = CredentialCache.DefaultCredentials
                                    service = New Service(EWS_server, credentials)
                                Else

                                    Dim credentials As NetworkCredential = New NetworkCredential(OutlookLoginUsername, LoginPassword)
                                    If EWS_server_version = "Office365" Then
                                        credentials = New NetworkCredential(Logon_user.ExchangeEmail, LoginPassword)
                                    End If
                                    service = New Service(EWS_server, credentials)
                                End If
                                ' A request server version is set only for servers other than
                                ' "Office365", mapped from the stored version text by
                                ' GetEWSVersion.
                                If EWS_server_version <> "Office365" Then
                                    service.RequestServerVersion = GetEWSVersion(EWS_server_version)
                                End If
                                ' The attachment's id is found by its name among the attachments of the mail shown.
                                Dim attachmentID As String = Nothing
                                ' The FullEmail_adress cell holds the id that GetMessage takes.
                                ' Names are compared without folders, and when several attachments
                                ' share a name, the last one found wins.
                                For Each info As AttachmentInfo In service.GetMessage(EmailDGV.Rows(i).Cells("FullEmail_adress").Value.ToString).Attachments
                                    If Path.GetFileName(info.Name) = vedhaeftning Then attachmentID = info.Id
                                Next
                                Dim attachment As Independentsoft.Exchange.Attachment = service.GetAttachment(attachmentID)
                                ' Only file attachments produce a file. Their bytes are written
                                ' under the name the server gives, without its folder part.
                                If TypeOf (attachment) Is FileAttachment Then
                                    Dim fileAttachment As FileAttachment = attachment
                                    Dim data As Byte() = fileAttachment.Content
                                    Dim filename As String = Path.GetFileName(fileAttachment.Name)
                                    'Hvis Datadrev frakoblet
                                    If System.IO.Directory.Exists(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\") = False Then
                                        Exit Sub
                                    End If
                                    ' FileMode.Create overwrites a file of the same name.
                                    Dim stream As New FileStream(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & filename, FileMode.Create)

                                    Using stream
                                        stream.Write(data, 0, data.Length)
                                    End Using
                                    ' Tagging the item makes a later selection skip the download.
                                    sender.focuseditem.tag = "Downloaded"
                                ElseIf TypeOf (attachment) Is ItemAttachment Then
                                    Dim itemattachment As ItemAttachment = attachment
                                    Dim filename As String = itemattachment.Name
                                    Dim item As Independentsoft.Exchange.Item = itemattachment.Item
                                    System.Diagnostics.Debug.WriteLine("Item attachment:")
                                    System.Diagnostics.Debug.WriteLine("Name:" + filename)
                                    System.Diagnostics.Debug.WriteLine("Subject:" + item.Subject)
                                    System.Diagnostics.Debug.WriteLine("============")

                                End If
                            Catch ex As System.Exception
                                ' The cursor is reset before the exception is passed on to the
                                ' outer Catch, which shows the error message.
                                Me.Cursor = Cursors.Default
                                Throw
                            End Try
                        End If
                    End If
                End If
                ' The loop polls for the file up to 11 times (0 to 10), 500 ms apart, so it waits
                ' at most about 5.5 seconds. It stops at the first check that finds the file.
                For i As Integer = 0 To 10 Step 1
                    If System.IO.File.Exists(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning) = False Then
                        Thread.Sleep(500)
                    Else
                        Exit For
                    End If
                Next
                Me.Cursor = Cursors.Default
                ' The file is opened with the program Windows links to its extension. A file that
                ' is still missing throws here and lands in the error message below.
                System.Diagnostics.Process.Start(DrevC() & "\Nornetix\HOStemp\TempFiler\Upload\" & vedhaeftning)
            Catch ex As Exception
                MsgBox("Fejl ved hentning af fil - prøv fra Outlook eller Webmail:     Fejl:" & ex.Message.ToString)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Only clicks in column 3 remove an attachment. The comparison reads as (ColumnIndex = 3) =
    ''' True.
    ''' </summary>
    Private Sub DGVFiler_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVFiler.CellContentClick
        If e.ColumnIndex = 3 = True Then
            ' Rows marked Lokal "Ja" hold a full local path in Filplacering.
            If DGVFiler.Rows(e.RowIndex).Cells("Lokal").Value.ToString = "Ja" Then
                Dim filenavn As String = DGVFiler.Rows(e.RowIndex).Cells("Filplacering").Value.ToString
                If System.IO.File.Exists(filenavn) = True Then
                    ' The file is deleted from disk only when Doc_overforsel is empty. Either way
                    ' the row leaves the list, but only when the file exists.
                    If DGVFiler.Rows(e.RowIndex).Cells("Doc_overforsel").Value.ToString = "" Then
                        System.IO.File.Delete(filenavn)
                    End If
                    DGVFiler.Rows.Remove(DGVFiler.Rows(e.RowIndex))
                    Exit Sub
                End If

            Else
                ' Stored rows hold the Vedhaft Id1 in Filplacering, and the encrypted file is
                ' named after it. For example, Id1 57 gives "57.encrypt" in the attachment folder.
                Dim filenavn As String = Encrypted_vedhaftninger_placering & "\" & DGVFiler.Rows(e.RowIndex).Cells("Filplacering").Value.ToString & ".encrypt"
                If System.IO.File.Exists(filenavn) = True Then
                    If DGVFiler.Rows(e.RowIndex).Cells("Doc_overforsel").Value.ToString = "" Then
                        System.IO.File.Delete(filenavn)
                    End If
                End If

                Dim sqltx As String = ""
                ' With the message panel shown, the attachment belongs to a private message and is
                ' matched on Nyhed 'Privat'. A news attachment is also matched on the local key
                ' Lnogle. In both cases the web copy is removed by retteid1 and the file name.
                If Mailpanel1.Visible = True Then
                    sqltx = "SELECT TOP 1 * FROM Vedhaft where Id1 = " & DGVFiler.Rows(e.RowIndex).Cells("Filplacering").Value.ToString & "  and Nyhed = 'Privat'"
                    Nyheder_to_web.Delete_webfile(retteid1, DGVFiler.Rows(e.RowIndex).Cells("Filnavn").Value.ToString, "Privat")
                Else
                    sqltx = "SELECT TOP 1 * FROM Vedhaft where Id1 = " & DGVFiler.Rows(e.RowIndex).Cells("Filplacering").Value.ToString & " and Lnogle = '" & Lokalnogle & "' and Nyhed = 'Nyhed'"
                    Nyheder_to_web.Delete_webfile(retteid1, DGVFiler.Rows(e.RowIndex).Cells("Filnavn").Value.ToString, "Nyhed")
                End If
                Dim da As New SqlClient.SqlDataAdapter
                Dim ds As New DataSet
                Dim objectArray() As Object
                ' SQL_con returns the filled DataSet at index 0 and its adapter at index 1. The
                ' class and method name are passed along as a label for the call.
                objectArray = SQL_con(sqltx, "Data", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
                ds = objectArray(0)
                da = objectArray(1)
                ' The one matched row is marked deleted, and SQL_SaveDataset writes that deletion
                ' back through the same adapter.
                ds.Tables("Data").Rows(0).Delete()
                SQL_SaveDataset(ds, da, "Data", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)

                ' The grid row goes only after the database row is deleted.
                DGVFiler.Rows.Remove(DGVFiler.Rows(e.RowIndex))
            End If
        End If

    End Sub
    ''' <summary>
    ''' The upload button turns green once a file name is chosen and red while the box is empty.
    ''' </summary>
    Private Sub Filtextbox_TextChanged(sender As Object, e As EventArgs) Handles Filtextbox.TextChanged
        If Filtextbox.Text <> "" Then
            Uploadfil.BackColor = Color.LimeGreen
        Else
            Uploadfil.BackColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Hovering selects the item under the pointer. Multi-select is turned off so that only that
    ''' item stays selected, and the hand cursor shows it can be clicked.
    ''' </summary>
    Private Sub ListView1_MouseMove(sender As Object, e As MouseEventArgs)
        sender.MultiSelect = False
        Dim lvi As ListViewItem = sender.GetItemAt(e.X, e.Y)
        If Not (lvi Is Nothing) Then
            lvi.Selected = True
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub ListView1_Mouseleave(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Turns the start-with-Windows setting on or off. The value "Start_Folder_Genvej" in the
    ''' settings text file holds "Ja" or "Nej", and the menu image shows the new state.
    ''' </summary>
    Private Sub Opstart_link_NorneTix()
        Try

            ' Mid is 1-based and LastIndexOf is 0-based, so each Mid keeps the last folder name
            ' with its leading backslash. With the usual Windows folders this gives
            ' ALLUSERSPROFILE & "\Start Menu\Programs\Startup\NorneTix.lnk".
            Dim Genvej_fra As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") + Mid(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).LastIndexOf("\") + 1) + Mid(Environment.GetFolderPath(Environment.SpecialFolder.Programs), Environment.GetFolderPath(Environment.SpecialFolder.Programs).LastIndexOf("\") + 1) + Mid(Environment.GetFolderPath(Environment.SpecialFolder.Startup), Environment.GetFolderPath(Environment.SpecialFolder.Startup).LastIndexOf("\") + 1) + "\NorneTix.lnk"
            ' The source shortcut lies in a subfolder of the all-users Programs menu. Turning the
            ' setting on copies it into Startup.
            Dim Genvej_til As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") + Mid(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).LastIndexOf("\") + 1) + Mid(Environment.GetFolderPath(Environment.SpecialFolder.Programs), Environment.GetFolderPath(Environment.SpecialFolder.Programs).LastIndexOf("\") + 1) + "\SydaBex\NorneTix.lnk"


            ' "Ja" means the setting is on now, so this click turns it off and removes the Startup
            ' shortcut.
            If Write_to_file_txt.Get_value_from_txt("Start_Folder_Genvej") = "Ja" Then
                Write_to_file_txt.Write_value_to_txt("Start_Folder_Genvej", "Nej")

                OpstartToolStripMenuItem.Image = Image.FromFile(Application.StartupPath & "/Resources/minus.jpg")

                If System.IO.File.Exists(Genvej_fra) = True Then
                    System.IO.File.Delete(Genvej_fra)
                End If
            Else
                ' Turning the setting on copies the shortcut only if its source exists. The
                ' setting still becomes "Ja" when the source is missing.
                Write_to_file_txt.Write_value_to_txt("Start_Folder_Genvej", "Ja")
                OpstartToolStripMenuItem.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")
                If System.IO.File.Exists(Genvej_til) = True Then
                    System.IO.File.Copy(Genvej_til, Genvej_fra)
                End If
            End If
        Catch ex As Exception
            ' On any failure the setting falls back to "Nej" and the Startup shortcut is removed,
            ' so the stored value, the image and the disk agree on "off".
            Write_to_file_txt.Write_value_to_txt("Start_Folder_Genvej", "Nej")
            OpstartToolStripMenuItem.Image = Image.FromFile(Application.StartupPath & "/Resources/minus.jpg")
            Dim Genvej_fra As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") + Mid(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu), Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).LastIndexOf("\") + 1) + Mid(Environment.GetFolderPath(Environment.SpecialFolder.Programs), Environment.GetFolderPath(Environment.SpecialFolder.Programs).LastIndexOf("\") + 1) + Mid(Environment.GetFolderPath(Environment.SpecialFolder.Startup), Environment.GetFolderPath(Environment.SpecialFolder.Startup).LastIndexOf("\") + 1) + "\NorneTix.lnk"
            If System.IO.File.Exists(Genvej_fra) = True Then
                System.IO.File.Delete(Genvej_fra)
            End If
        End Try
    End Sub
    Private Sub ArbejdsplanerOversigtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArbejdsplanerOversigtToolStripMenuItem.Click
        ' Show and BringToFront on the default instance reuse an open window.
        Planer_flere.Show()
        Planer_flere.BringToFront()
    End Sub
    Private Sub EmailTreeview_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles EmailTreeview.AfterSelect
        ' Selections made while a drag-and-drop is running are ignored.
        If dragDrop_aktive = False Then
            ' The reading pane is cleared and the mail header hidden before the folder's first
            ' items (0 to 20) load.
            WebBrowser1.DocumentText = ""
            EmailTop.Visible = False
            Email_nyhed_resize()
            If EWS = True Then
                ' The node Tag "Ulæst" stands for the unread list rather than a mail folder. The
                ' EWS flag chooses between the EWS and the WebDAV readers.
                If e.Node.Tag = "Ulæst" Then
                    Look_for_unread_message_EWS(False, e.Node.Tag, 0, 20, False)
                Else
                    viewfolder_EWS(e.Node.Tag, 0, 20)
                End If
            Else
                If e.Node.Tag = "Ulæst" Then
                    Look_for_unread_message()
                Else
                    viewfolder(e.Node.Tag, 0, 20)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills the whole list and the reading pane. Hent_email stays disabled until
    ''' TimerEmailEnable turns it back on, and webbrowserbusy is 1 while the list is filled.
    ''' </summary>
    Public Sub List_Folder_treeview()

        HentPanel.Visible = True
        HentPanel.Top = Tab.Top + 2
        HentPanel.Left = Tab.Left
        HentPanel.BringToFront()
        Hent_email.Enabled = False
        Waitlabel.Visible = True
        webbrowserbusy = 1

        LasEgenmode()
        TimerEmailEnable.Enabled = True
        If EWS = True Then
            ' The folder tree is loaded only while the shared tree node is empty, on thread t3 for
            ' EWS or t2 otherwise. A thread that has already run cannot be started again, and the
            ' empty Catch absorbs that exception.
            If Module3.listfolder_treenode.Nodes.Count = 0 Then
                Module3.listfolder_treenode.Nodes.Clear()
                Try
                    If t3.IsAlive = False Then
                        t3.Name = "listfolder"
                        t3.Start()
                    End If

                Catch ex As System.Exception

                End Try
            End If
        Else
            If Module2.listfolder_treenode.Nodes.Count = 0 Then
                Module2.listfolder_treenode.Nodes.Clear()
                Try
                    If t2.IsAlive = False Then
                        t2.Name = "listfolder"
                        t2.Start()
                    End If

                Catch ex As System.Exception

                End Try
            End If
        End If
        ' TextBox3 marks which kind of rows Udfyld_NyhedsoversigtDGV adds: False loads unread
        ' news, True loads messages.
        Waitlabel.Text = "Indlæser nyheder..."
        Waitlabel.Update()
        TextBox3.Text = "Ej læste"
        Udfyld_NyhedsoversigtDGV(False)

        EmailDGV.Update()


        If Hent_PM.Checked = True Then
            Waitlabel.Text = "Indlæser beskeder..."
            Waitlabel.Update()
            TextBox3.Text = "Besked ulæst"
            ' The messages kept are those whose Til field contains the user's FatherID as
            ' "-id-(0)-". For example, FatherID 42 gives "%-42-(0)-%", newest first.
            MailKat.Text = " where Til like '%-" & Logon_user.FatherID & "-(0)-%' order by Id1 desc"
            Udfyld_NyhedsoversigtDGV(True)
        End If
        ' Sorting may fail when the DatoTid column is not present, so errors are ignored. The list
        ' is sorted again after the mail is added.
        Try
            EmailDGV.Sort(EmailDGV.Columns("DatoTid"), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As System.Exception

        End Try
        Make_bmp_nyheder()

        EmailDGV.Update()

        ' Unread mail is added only when mail fetching is checked. "Ulæst" with True selects the
        ' unread view of the EWS reader.
        If Hent_email.Checked = True Then
            Waitlabel.Text = "Opretter kontakt til email-server..."
            Waitlabel.Update()

            If EWS = True Then
                Look_for_unread_message_EWS(False, "Ulæst", 0, 20, True)

            Else
                Look_for_unread_message()
            End If
        End If

        Try
            EmailDGV.Sort(EmailDGV.Columns("DatoTid"), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As System.Exception

        End Try
        ' The background mail fetch starts only when the checkbox's AutoCheck is on.
        If Hent_email.AutoCheck = True Then
            GetEmailInBackgground()
        End If

        Make_bmp_nyheder()
        ' The reading pane shows row 0 of the finished list.
        webbrowserudfyld()

        Waitlabel.Visible = False
        webbrowserbusy = 0
        ' The room tabs are cleared at the end of the refresh.
        Tab.TabPages.Clear()
    End Sub
    ''' <summary>
    ''' One-shot timer: the first tick always disables it. The mail controls are enabled when the
    ''' department has a mail server: EWS, or WebDAV (ExchangeServer).
    ''' </summary>
    Private Sub TimerEmailEnable_Tick(sender As Object, e As EventArgs) Handles TimerEmailEnable.Tick
        If EWS_server <> "" OrElse ExchangeServer <> "" Then
            If EWS OrElse ExchangeServer <> "" Then
                TimerEmailEnable.Enabled = False
                Hent_email.Enabled = True
                UlastEmail.Enabled = True
                SogEmailPanel.Enabled = True
            Else
                TimerEmailEnable.Enabled = False
            End If
        Else
            TimerEmailEnable.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' This runs on mouse clicks only, so setting Checked in code does not write to the database.
    ''' The choice is stored as the text "True" or "False" in the user's Bruger_a row, and then the
    ''' list is rebuilt.
    ''' </summary>
    Private Sub Hent_email_CheckedChanged(sender As Object, e As EventArgs) Handles Hent_email.MouseClick
        Dim dsBruger As New DataSet
        Dim daBruger As SqlClient.SqlDataAdapter
        Dim objectArray() As Object

        objectArray = SQL_con("SELECT TOP 1 Id1,Hent_email FROM Bruger_a where Id1 = " & Logon_user.FatherID, "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        dsBruger = objectArray(0)
        daBruger = objectArray(1)
        If Hent_email.Checked = True Then
            dsBruger.Tables("Bruger").Rows(0)("Hent_email") = "True"
        Else
            dsBruger.Tables("Bruger").Rows(0)("Hent_email") = "False"
        End If
        SQL_SaveDataset(dsBruger, daBruger, "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        List_Folder_treeview()
    End Sub
    ''' <summary>
    ''' Same as the mail choice, for messages: the text "True" or "False" goes to Hent_PM, and then
    ''' the list is rebuilt.
    ''' </summary>
    Private Sub Hent_PM_CheckedChanged(sender As Object, e As EventArgs) Handles Hent_PM.MouseClick
        Dim dsBruger As New DataSet
        Dim daBruger As SqlClient.SqlDataAdapter
        Dim objectArray() As Object
        objectArray = SQL_con("SELECT TOP 1 Id1,Hent_PM FROM Bruger_a where Id1 = " & Logon_user.FatherID, "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        dsBruger = objectArray(0)
        daBruger = objectArray(1)
        If Hent_PM.Checked = True Then
            dsBruger.Tables("Bruger").Rows(0)("Hent_PM") = "True"
        Else
            dsBruger.Tables("Bruger").Rows(0)("Hent_PM") = "False"
        End If
        SQL_SaveDataset(dsBruger, daBruger, "Bruger", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        List_Folder_treeview()
    End Sub
    Private Sub Alle_Click(sender As Object, e As EventArgs) Handles Tab.Click
        ' In search mode the selected tab's Tag becomes Tab.Tag, and the search reruns with an
        ' empty text.
        If TextBox3.Text = "Sog" Then
            Tab.Tag = Tab.TabPages(Tab.SelectedIndex).Tag
            Sogbox.Text = ""
            Sogknap.PerformClick()
        Else

            Dim i As Integer = 0
            ' The current cell is cleared first because a DataGridView cannot hide the row that
            ' holds the current cell.
            EmailDGV.CurrentCell = Nothing

            For i = 0 To EmailDGV.Rows.Count - 1 Step 1

                If Tab.SelectedTab.Text = "Alle" Then
                    EmailDGV.Rows(i).Visible = True
                Else

                    ' This parses as (Rum = tab text) = False, so a row is hidden when its Rum
                    ' differs from the tab's text, and "Alle" shows every row.
                    If EmailDGV.Rows(i).Cells("Rum").Value.ToString = Tab.SelectedTab.Text = False Then
                        Try
                            EmailDGV.Rows(i).Selected = False
                            EmailDGV.Rows(i).Visible = False
                        Catch ex As System.Exception

                        End Try
                    Else
                        EmailDGV.Rows(i).Visible = True
                    End If
                End If
            Next
            ' The current cell moves to the bmp cell of the first row on screen. With every row
            ' hidden there is no displayed cell, and the Catch ignores the error.
            Try
                If EmailDGV.Rows.Count > 0 Then
                    Dim linie = EmailDGV.FirstDisplayedCell.RowIndex
                    EmailDGV.CurrentCell = EmailDGV.Rows(linie).Cells("bmp")
                End If
            Catch ex As System.Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Resets tap_navne1 to "|" and repaints the grid, so CellPainting draws every visible row
    ''' again.
    ''' </summary>
    Sub Make_bmp_nyheder(Optional linie As Integer = -1)
        tap_navne1 = "|"
        EmailDGV.Refresh()
    End Sub

    ''' <summary>
    ''' Draws each row of the list in its one visible column, bmp: the sender, date and time above
    ''' the heading.
    ''' </summary>
    Private Sub EmailDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles EmailDGV.CellPainting
        ' Header rows and other columns keep their default painting.
        If e.RowIndex < 0 OrElse EmailDGV.Columns(e.ColumnIndex).Name <> "bmp" Then Exit Sub
        Dim r As DataGridViewRow = EmailDGV.Rows(e.RowIndex)
        ' The selection flag decides whether the background is drawn in the selection colour.
        e.PaintBackground(e.CellBounds, (e.State And DataGridViewElementStates.Selected) <> 0)
        Using Farve As New SolidBrush(e.CellStyle.ForeColor)
            e.Graphics.DrawString(r.Cells("Navn").Value.ToString & "   " & Datatodato(r.Cells("Dato").Value.ToString) & " " & r.Cells("Tid").Value.ToString, EmailDGV.Font, Farve, e.CellBounds.X + 2, e.CellBounds.Y)
            ' The heading starts halfway down the cell by integer division. For example, a
            ' 40-pixel cell at Y 100 puts it at Y 120.
            e.Graphics.DrawString(r.Cells("Overskrift").Value.ToString, EmailDGV.Font, Farve, e.CellBounds.X + 2, e.CellBounds.Y + e.CellBounds.Height \ 2)
        End Using
        ' Handled stops the grid from drawing the cell's own value over the custom text.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Mono's grid keeps the index of its first shown column when the list's columns go (DataSource
    ''' = Nothing) and then paints past the last column; the index is set back to the first.
    ''' </summary>
    Private Sub EmailDGV_ColumnRemoved(sender As Object, e As DataGridViewColumnEventArgs) Handles EmailDGV.ColumnRemoved
        ' The private field is looked up by name. Where it does not exist, f is Nothing and
        ' nothing changes. For example, an index of 5 with 3 columns left is set to 0.
        Dim f As FieldInfo = GetType(DataGridView).GetField("first_col_index", BindingFlags.NonPublic Or BindingFlags.Instance)
        If f IsNot Nothing AndAlso CInt(f.GetValue(EmailDGV)) >= EmailDGV.ColumnCount Then f.SetValue(EmailDGV, 0)
    End Sub

    ''' <summary>
    ''' The file icons of the attachment lists; Module2 and Module3 fill it for EmailListView.
    ''' </summary>
    Public Shared imageListSmall As New ImageList

    ''' <summary>
    ''' Shows the list's row in the reading pane by its Type: news, message, mail, contact, note,
    ''' task or calendar item. An empty list leaves the pane empty.
    ''' </summary>
    Public Sub webbrowserudfyld(Optional row As Integer = 0)
        ' An out-of-range row clears the pane. For example, row 0 of an empty list gives a blank
        ' page.
        If row < 0 OrElse row >= EmailDGV.Rows.Count Then
            WebBrowser1.DocumentText = ""
            Exit Sub
        End If
        ' Any Type not listed, including news, is shown by the news view.
        Select Case EmailDGV.Rows(row).Cells("Type").Value.ToString
            Case "Besked" : webbrowserudfyld_Besked(row)
            Case "Email", "Arkiv" : webbrowserudfyld_Email(row)
            Case "Kontakt" : webbrowserudfyld_Kontakt(row)
            Case "Note" : webbrowserudfyld_Note(row)
            Case "Opgave" : webbrowserudfyld_Opgave(row)
            Case "Kalender" : webbrowserudfyld_Kalender(row)
            Case Else : webbrowserudfyld_Nyheder(row)
        End Select
    End Sub

    ''' <summary>
    ''' Fits the list to the form's height, as the search view does without its search panel, and
    ''' then the reading pane.
    ''' </summary>
    Public Sub formsize()
        ' The list's height follows the container, and then the browser is fitted by
        ' Email_nyhed_resize.
        Emailcontainer.Height = Me.Size.Height - Emailcontainer.Top - 50
        EmailDGV.Height = Emailcontainer.Height - 45
        Email_nyhed_resize()
    End Sub

    ''' <summary>
    ''' The browser starts below the mail header (EmailTop) when it shows, else in its place, and
    ''' reaches the bottom of the form.
    ''' </summary>
    Public Sub Email_nyhed_resize()
        WebBrowser1.Top = If(EmailTop.Visible, EmailTop.Bottom, EmailTop.Top)
        ' The browser never shrinks below its minimum height. For example, a client height of 600
        ' and a Top of 400 give 190.
        WebBrowser1.Height = Math.Max(WebBrowser1.MinimumSize.Height, Me.ClientSize.Height - WebBrowser1.Top - 10)
    End Sub

    ''' <summary>
    ''' The last column of the list takes the grid's width, as when the list is filled.
    ''' </summary>
    Public Sub Resize_EmailDGV()
        If EmailDGV.Columns.Count > 0 Then EmailDGV.Columns(EmailDGV.Columns.Count - 1).Width = EmailDGV.Width - 20
        EmailDGV.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the stored attachment of that name from the shown post's list, whose Tag is its
    ''' Vedhaft Id1: the file is decrypted into the temporary Upload folder and opened there.
    ''' </summary>
    Private Sub Aben_vedhaftet_fil(Navn As String)
        Dim Item As ListViewItem = ListViewFiler.FocusedItem
        ' Nothing opens unless the focused item is still the one that was named.
        If Item Is Nothing OrElse Item.Text <> Navn Then Exit Sub
        ' Only the file name part is kept, so the decrypted file lands directly in Upload.
        Dim Fil As String = DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\" & Path.GetFileName(Navn)
        frmMain.Encrypt_File_and_save(Path.Combine(Encrypted_vedhaftninger_placering, Item.Tag.ToString & ".encrypt"), 1, Fil)
        Process.Start(Fil)
    End Sub

    ''' <summary>
    ''' A comment function shown in the news (Tag "plan id|function Nr") is written in its plan's
    ''' week plan, which this opens.
    ''' </summary>
    Private Sub OpenCommentForPlan(sender As Object, e As EventArgs)
        ' Only the plan id before "|" is passed on, as the Tag of a new menu item for the plan
        ' handler. For example, "17|3" opens plan 17.
        PlejegruppenToolStripMenuItem_Click(New ToolStripMenuItem With {.Tag = sender.Tag.ToString.Split("|"c)(0)}, e)
    End Sub

    ''' <summary>
    ''' The arrows under the mail list (Frem "&gt;", Label9 "&lt;") turn the folder's page, shown
    ''' from Startmail, by the number of items chosen in ComboBox3.
    ''' </summary>
    Private Sub Frem_Click(sender As Object, e As EventArgs) Handles Frem.Click, Label9.Click
        If EmailTreeview.SelectedNode Is Nothing Then Exit Sub
        ' Val reads the leading number of each text, and the page size is at least 1. For example,
        ' with Startmail 20 and 20 per page, Frem loads 40 to 60 and "<" loads 0 to 20. At 0, "<"
        ' stays at 0.
        Dim Antal As Integer = Math.Max(1, CInt(Val(ComboBox3.Text)))
        Dim Start As Integer = Math.Max(0, CInt(Val(Startmail.Text)) + If(sender Is Frem, Antal, -Antal))
        viewfolder(EmailTreeview.SelectedNode.Tag, Start, Start + Antal)
    End Sub

    ''' <summary>
    ''' Opens the employee's requests to the planner for the plan in the menu item's Tag.
    ''' </summary>
    Private Sub ForespørgselOmFrihedToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' An open request form is closed first, so it is shown again with the new plan Tag.
        If Plan_forespoergsel_Bruger.Created Then Plan_forespoergsel_Bruger.Close()
        Plan_forespoergsel_Bruger.Tag = sender.Tag
        Plan_forespoergsel_Bruger.Show()
        Plan_forespoergsel_Bruger.BringToFront()
    End Sub
End Class
