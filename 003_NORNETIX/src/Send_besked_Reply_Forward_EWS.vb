' Composes and sends a reply, reply-to-all or forward of a received message through Exchange Web
' Services, with a rich-text editor for the body. The form's Tag chooses the mode twice: when the
' form loads and again when Button1 sends. The received message is looked up by the value held in
' header. On send, the body is converted from RTF to HTML, the image files written by the
' converter are attached inline, and the HTML points at them by content id; listed files are
' attached to replies. The toolbar and combos edit the fonts of rtf1, ListViewFiler holds chosen
' or dropped files, and ListView2 pops up name suggestions while the user types in Til_box or
' CC_box.
Imports System.Windows.Forms
Imports System.IO
Imports System.Threading
Imports System.Data.OleDb

Public Class Send_besked_Reply_Forward_EWS
    ''' <summary>
    ''' Set from Nyheder.Email_Address.Text on load and passed to GetMessage as the identity of the
    ''' received message, both when sending and in AddEditedRecipients.
    ''' </summary>
    Dim header As String = ""
    ''' <summary>
    ''' The combo handlers build each new selection font from this family and lastFontSize, so
    ''' changing the family keeps the last size and changing the size keeps the last family.
    ''' </summary>
    Dim lastFontFamily As String = "Verdana"
    Dim lastFontSize As Single = 10
    ''' <summary>
    ''' False while UpdateTextInfo fills the combos and buttons from the selection, so their change
    ''' handlers do not write the shown font back onto the text.
    ''' </summary>
    Dim changeFont As Boolean = True
    Dim oldFont As Font
    Dim newFont As Font
    Public imageListSmall As New ImageList
    ''' <summary>
    ''' Declared with no type, so it is an Object and every call on it is late-bound; its items are
    ''' rebuilt on each right-click.
    ''' </summary>
    Private contextMenuForColumn1 = New ContextMenu
    ''' <summary>
    ''' The recipient box last typed in; a suggestion picked from ListView2 is written into this
    ''' box.
    ''' </summary>
    Dim tekstbox As New TextBox
    Dim Navne_Send_Antal As Integer
    ''' <summary>
    ''' Suggestion names for the recipient boxes, indexes 0 to 400; only the first Navne_Send_Antal
    ''' entries are searched.
    ''' </summary>
    Dim Navne_Send(400) As String ' To_Navne

    ''' <summary>
    ''' Sets the form up for the mode in Tag. Any Tag containing "Forward" disables the file list
    ''' and the attach button.
    ''' </summary>
    Private Sub Send_Load(sender As Object, e As EventArgs) Handles Me.Load


        header = Nyheder.Email_Address.Text
        If InStr(Me.Tag, "Forward") > 0 Then
            ListViewFiler.Enabled = False
            Vedhaftbottun.Enabled = False
        Else
            ListViewFiler.Enabled = True
            Vedhaftbottun.Enabled = True
        End If

        ListViewFiler.View = View.List

        Til_box.Select()

        ' Drag events on the body go to the same handlers as the form's, so files dropped on the
        ' text are listed as attachments.
        AddHandler rtf1.DragEnter, AddressOf Me.lblLabelTarget_DragEnter
        AddHandler rtf1.DragDrop, AddressOf Me.lblLabelTarget_DragDrop

        rtf1.AllowDrop = True

        If Me.Tag = "Svar" Then


            Email_To_EWS(header)
            rtf1.Select()

        End If

        If Me.Tag = "Svar_Alle" Then


            Email_To_All_EWS(header)
            rtf1.Select()

        End If


        ' For a Tag of "Forward|abc", the split gives "Forward" and "abc", and words(1) is passed
        ' on together with header.
        If InStr(Me.Tag, "Forward|") > 0 Then
            Dim words As String() = Me.Tag.ToString().Split(New Char() {"|"c})
            Email_Forward_EWS(header, words(1))

        End If

        If Me.Tag = "Ny_email" Then
        End If

        ' Runs once the mode is set so the layout fits the form's starting size.
        me_resize()



    End Sub

    ''' <summary>
    ''' Lays the controls out from the form size. Each field stretches to 15 pixels short of the
    ''' right edge, the toolbar sits 7 pixels under the file list, and the body and rtf_org share
    ''' the height that remains.
    ''' </summary>
    Private Sub me_resize() Handles Me.Resize


        Til_box.Width = Me.Width - 15 - Til_box.Left
        CC_box.Width = Me.Width - 15 - CC_box.Left
        Emne.Width = Me.Width - 15 - Emne.Left
        ListViewFiler.Width = Me.Width - 15 - ListViewFiler.Left

        ' The file list shrinks to 24 pixels while hidden, so the toolbar and the body move up.
        If ListViewFiler.Visible = False Then
            ListViewFiler.Height = 24
        Else
            ListViewFiler.Height = 55
        End If
        toolStrip1.Top = ListViewFiler.Top + ListViewFiler.Height + 7
        cmbfont.Top = toolStrip1.Top
        cmbsize.Top = toolStrip1.Top

        rtf1.Top = toolStrip1.Top + 25
        rtf1.Width = Me.Width - 15 - rtf1.Left
        ' For a form 600 high with rtf1.Top at 120, rtf1 gets 340, rtf_org starts at 470 and gets
        ' 600 - 340 - 120 - 40 = 100.
        rtf1.Height = Me.Height - 140 - rtf1.Top

        rtf_org.Top = rtf1.Top + rtf1.Height + 10
        rtf_org.Width = rtf1.Width
        rtf_org.Height = Me.Height - rtf1.Height - rtf1.Top - 40


    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Send_email_ews()

    End Sub


    ''' <summary>
    ''' It connects, finds the received message, converts the body to HTML with inline images, then
    ''' runs the branch for Tag. Each branch catches its own error and shows it, and the form closes
    ''' only if none failed.
    ''' </summary>
    Private Sub Send_email_ews()

        Me.Cursor = Cursors.WaitCursor

        Dim service As New Independentsoft.Exchange.Service()
        ' Windows sign-in uses the process's default credentials. Otherwise the stored password is
        ' paired with OutlookLoginUsername, or with Logon_user.ExchangeEmail when the version
        ' setting is "Office365".
        If ParameterGrouddata.LoginMetodeAD = "WindowsAuthentication" Then
            Dim credentials As System.Net.ICredentials = System.Net.CredentialCache.DefaultCredentials
            service = New Independentsoft.Exchange.Service(ParameterGrouddata.EWS_server, credentials)
        Else
            Dim Login_email = New System.Net.NetworkCredential(ParameterGrouddata.OutlookLoginUsername, ParameterGrouddata.LoginPassword)
            If ParameterGrouddata.EWS_server_version = "Office365" Then
                Login_email = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, ParameterGrouddata.LoginPassword)

            End If

            service = New Independentsoft.Exchange.Service(ParameterGrouddata.EWS_server, Login_email)
        End If

        ' A request version is set only for version settings other than "Office365"; with that
        ' setting the service keeps its default.
        If ParameterGrouddata.EWS_server_version <> "Office365" Then
            service.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)
        End If

        Dim failed As Boolean = False
        Dim itemId As Independentsoft.Exchange.ItemId = Nothing
        Try
            ' If the received message cannot be found, nothing is sent and the form stays open.
            itemId = CType((service.GetMessage(header)), Independentsoft.Exchange.Item).ItemId
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Der opstod en fejl og mailen blev ikke sendt!! " & ex.Message.ToString)
            Exit Sub
        End Try

        ' Built from the current date, the time without colons and the seconds, so each send uses
        ' its own image names; ConvertToHTML receives it as the image name.
        Dim folder As String = datotodate(System.DateTime.Now.ToShortDateString) & System.DateTime.Now.ToShortTimeString().Replace(":", "") & System.DateTime.Now.Second
        Dim html As String = ConvertToHTML(rtf1, False, folder)
        Dim i As Integer = 0

        ' Images are looked for as prefix + 0.jpeg, prefix + 1.jpeg and so on, at most 101,
        ' stopping at the first missing number. Each local link becomes a cid: reference equal to
        ' the ContentId that AttachInlineImages gives the same file. This loop must run before
        ' AttachInlineImages, which deletes the files and would make this loop stop at once.
        For i = 0 To 100

            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg") = False Then Exit For
            html = html.Replace("file:///" & DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg", "cid:" & folder & i & ".jpeg@123456")

        Next

        ' Tested with InStr, so any Tag containing "Forward" takes this branch, while the reply
        ' branches need an exact Tag.
        If InStr(Me.Tag, "Forward") > 0 Then
            Try


                ' Forward carries the received message's attachments, so the inline images are
                ' attached to it.
                AttachInlineImages(service, folder, itemId)
                Dim forwardItem As New Independentsoft.Exchange.ForwardItem(itemId)
                forwardItem.NewBody = New Independentsoft.Exchange.Body(html, Independentsoft.Exchange.BodyType.HTML)

                If Til_box.Text <> "" Then

                    ' Each ";"-separated entry becomes its own Mailbox; empty entries are skipped.
                    For Each adr As String In Til_box.Text.Split(";"c)
                        If adr.Trim() <> "" Then forwardItem.ToRecipients.Add(New Independentsoft.Exchange.Mailbox(adr.Trim()))
                    Next
                End If
                If CC_box.Text <> "" Then
                    For Each adr As String In CC_box.Text.Split(";"c)
                        If adr.Trim() <> "" Then forwardItem.CcRecipients.Add(New Independentsoft.Exchange.Mailbox(adr.Trim()))
                    Next
                End If

                ' The forward is sent directly with no draft, so listed files are not attached on
                ' this path.
                service.Forward(forwardItem)

            Catch ex As Exception
                failed = True
                MsgBox("Der opstod en fejl og mailen blev ikke sendt!! " & ex.Message.ToString)
            End Try
        End If

        If Me.Tag = "Svar" Then
            Try


                Dim replydItem As New Independentsoft.Exchange.ReplyItem(itemId)
                replydItem.NewBody = New Independentsoft.Exchange.Body(html, Independentsoft.Exchange.BodyType.HTML)
                AddEditedRecipients(service, replydItem)
                ' CreateItem saves the reply first so file attachments can be added to it before
                ' Send.
                Dim itemid_attachment As Independentsoft.Exchange.ItemId = service.CreateItem(replydItem)
                AttachInlineImages(service, folder, itemid_attachment)

                For i = 0 To ListViewFiler.Items.Count - 1

                    ' Tag holds the full path stored when the file was listed.
                    Dim attachment_f As New Independentsoft.Exchange.FileAttachment(ListViewFiler.Items.Item(i).Tag.ToString)
                    Dim attachmentId As Independentsoft.Exchange.AttachmentId = service.CreateAttachment(attachment_f, itemid_attachment)
                    ' Each new attachment changes the draft on the server. The returned change key
                    ' is carried into the next attachment call and into Send, so they refer to the
                    ' current version.
                    itemid_attachment.ChangeKey = attachmentId.RootItemChangeKey

                Next


                service.Send(itemid_attachment)
            Catch ex As Exception
                failed = True
                MsgBox("Der opstod en fejl og mailen blev ikke sendt!! " & ex.Message.ToString)
            End Try
        End If

        ' Same steps as Svar, except that ReplyAllItem also addresses the received message's other
        ' recipients.
        If Me.Tag = "Svar_Alle" Then
            Try


                Dim replydItem As New Independentsoft.Exchange.ReplyAllItem(itemId)
                replydItem.NewBody = New Independentsoft.Exchange.Body(html, Independentsoft.Exchange.BodyType.HTML)
                AddEditedRecipients(service, replydItem)
                Dim itemid_attachment As Independentsoft.Exchange.ItemId = service.CreateItem(replydItem)
                AttachInlineImages(service, folder, itemid_attachment)

                For i = 0 To ListViewFiler.Items.Count - 1

                    Dim attachment_f As New Independentsoft.Exchange.FileAttachment(ListViewFiler.Items.Item(i).Tag.ToString)
                    Dim attachmentId As Independentsoft.Exchange.AttachmentId = service.CreateAttachment(attachment_f, itemid_attachment)
                    itemid_attachment.ChangeKey = attachmentId.RootItemChangeKey

                Next


                service.Send(itemid_attachment)
            Catch ex As Exception
                failed = True
                MsgBox("Der opstod en fejl og mailen blev ikke sendt!! " & ex.Message.ToString)
            End Try
        End If

        Me.Cursor = Cursors.Default

        ' The form closes only when the send succeeded. An error shows a message box and keeps
        ' the form open.
        If Not failed Then Me.Close()

    End Sub

    ' The server addresses a reply to the received message's sender, and a reply to all also to
    ' its other recipients. Of the ";"-separated entries in Til_box and CC_box, those already
    ' among them (by address, or by the display name Email_To_All_EWS puts in CC_box) are left
    ' out and the rest are added, so the reply also reaches the recipients the user typed.
    Private Sub AddEditedRecipients(ByVal service As Independentsoft.Exchange.Service, ByVal reply As Independentsoft.Exchange.ResponseItem)
        Dim original As Independentsoft.Exchange.Message = service.GetMessage(header)
        Dim given As New List(Of Independentsoft.Exchange.Mailbox) From {original.From}
        If TypeOf reply Is Independentsoft.Exchange.ReplyAllItem Then
            given.AddRange(original.ToRecipients)
            given.AddRange(original.CcRecipients)
        End If
        Dim isGiven As Func(Of String, Boolean) = Function(adr) given.Exists(Function(m) m IsNot Nothing AndAlso (String.Equals(m.EmailAddress, adr, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(m.Name, adr, StringComparison.OrdinalIgnoreCase)))
        For Each adr As String In Til_box.Text.Split(";"c)
            If adr.Trim() <> "" AndAlso Not isGiven(adr.Trim()) Then reply.ToRecipients.Add(New Independentsoft.Exchange.Mailbox(adr.Trim()))
        Next
        For Each adr As String In CC_box.Text.Split(";"c)
            If adr.Trim() <> "" AndAlso Not isGiven(adr.Trim()) Then reply.CcRecipients.Add(New Independentsoft.Exchange.Mailbox(adr.Trim()))
        Next
    End Sub

    ''' <summary>
    ''' Attaches each numbered image file named with the folder prefix to parentId, giving it the
    ''' content id the HTML refers to, then deletes the file. Numbering matches Send_email_ews: from
    ''' 0 up to the first missing file, at most 101.
    ''' </summary>
    Private Sub AttachInlineImages(ByVal service As Independentsoft.Exchange.Service, ByVal folder As String, ByVal parentId As Independentsoft.Exchange.ItemId)
        Dim i As Integer
        For i = 0 To 100
            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg") = False Then Exit For
            Dim attachment As New Independentsoft.Exchange.FileAttachment(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg")
            attachment.ContentId = folder & i & ".jpeg@123456"

            ' The inline images are attached to the item named by parentId.
            Dim attachmentId As Independentsoft.Exchange.AttachmentId = service.CreateAttachment(attachment, parentId)
            ' The parent's change key moves on with each attachment, and later calls use the new
            ' one.
            parentId.ChangeKey = attachmentId.RootItemChangeKey
            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg") Then
                System.IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & folder & i & ".jpeg")
            End If
        Next
    End Sub

    Function ConvertToHTML(ByVal rtf As RichTextBox, ByRef Only_Body As Boolean, Optional Imagename As String = "image") As String

        Try
            ' Clears images left by earlier conversions. A failure to clear or create the folder
            ' is ignored, and the conversion goes on either way.
            DeleteFilesInDir(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")


        Catch ex As Exception

        End Try

        Try
            System.IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")


        Catch ex As Exception

        End Try

        ' Escaped backslashes (\\ in RTF) become |||| before conversion and a single \ afterwards.
        ' Text C:\temp is C:\\temp in the RTF, passes through as C:||||temp and ends as C:\temp in
        ' the HTML. The replaced RTF is also assigned back to rtf.
        rtf.Rtf = rtf.Rtf.Replace("\\", "||||")


        ' Set up a new instance of the class
        Dim converter As EasyByte.RTF2HTMLv8 = New EasyByte.RTF2HTMLv8
        ' Set all the fields we need to use
        converter.HTML_Title = "Email"
        converter.HTML_Colour = "white"
        converter.RTF_Text = rtf.Rtf

        converter.Generator = "Sydabex ApS / NorneTix"
        converter.CleanRTF = "yes"
        converter.CleanHTML = "no"
        converter.XHTMLOutput = "no"
        ' Links are converted only when the full document is wanted.
        If Only_Body Then
            converter.Links = "no"
        Else
            converter.Links = "yes"

        End If

        converter.DoDebug = "no"
        ' Embedded pictures are saved as files in ImageFolder, where Send_email_ews then looks for
        ' them.
        converter.ConvertImages = "yes"
        converter.ImageFolder = DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML"
        converter.ImageFormat = "jpg"
        converter.ImageName = Imagename


        converter.LicenseKey = "YOUR-RTF2HTML-LICENSE-KEY"
        ' Perform the conversion
        converter.ConvertRTF()

        Dim html As String = converter.HTML_Text

        html = html.Replace("||||", "\")

        If Only_Body = True Then


            ' InStr is 1-based. For "<html><body>Hi</body></html>", "<body" is at 7 and its ">" is
            ' at 12, and Substring(12) starts just after it, giving "Hi</body></html>".
            Dim x As Integer = InStr(html.ToLower, "<body")
            Dim y As Integer = InStr(x, html.ToLower, ">")
            html = html.Substring(y, html.Length - y)

            x = InStr(html.ToLower, "</body")
            ' "</body" is now at 3, so the 2 characters before it, "Hi", are kept.
            html = html.Substring(0, x - 1)
            ' Local image links lose the folder path and keep ##Folder## as a marker.
            html = html.Replace("file:///" & DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML", "##Folder##")

        End If


        ' Discard the converter


        converter = Nothing
        Return html

    End Function

    ''' <summary>
    ''' Both the Til and cc buttons open the Kontakter form.
    ''' </summary>
    Private Sub Til_Click(sender As Object, e As EventArgs) Handles Til.Click, cc.Click
        Kontakter.Show()
    End Sub


    ''' <summary>
    ''' Fills cmbfont with every installed font family and cmbsize with whole sizes from 6 to 150,
    ''' then shows Verdana at 11 as the default.
    ''' </summary>
    Private Sub Form11_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim i As Integer
        ' Get all fonts available
        Dim fnts As FontFamily() = System.Drawing.FontFamily.Families
        ' Add all fonts to combo box
        For i = 0 To System.Drawing.FontFamily.Families.GetLength(0) - 1
            cmbfont.Items.Add(fnts(i).Name)
        Next

        ' Add all font sizes to combo box
        For i = 6 To 150
            cmbsize.Items.Add(i)
        Next
        ' Set defaults
        cmbsize.Text = "11"
        cmbfont.Text = "Verdana"
        boldToolStripButton.Checked = False

    End Sub

    ''' <summary>
    ''' Mirrors the font, style, alignment and bullet state at the caret onto the toolbar and
    ''' combos. It updates them only when nothing is selected. When SelectionFont is Nothing, the
    ''' selection spans several fonts and everything is cleared.
    ''' </summary>
    Private Sub UpdateTextInfo()

        ' This method shows style and font of the selected text
        changeFont = False
        If rtf1.SelectionFont IsNot Nothing Then
            If rtf1.SelectedText = "" Then
                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
                ' Any alignment other than left, center or right leaves all three buttons
                ' unchecked.
                Select Case rtf1.SelectionAlignment
                    Case HorizontalAlignment.Left
                        alignLeftToolStripButton.Checked = True
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                    Case HorizontalAlignment.Center
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = True
                        alignRightToolStripButton.Checked = False
                    Case HorizontalAlignment.Right
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = True
                    Case Else
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                End Select
                bulletsToolStripButton.Checked = (rtf1.SelectionBullet)
                lastFontFamily = rtf1.SelectionFont.Name
                lastFontSize = rtf1.SelectionFont.SizeInPoints
                cmbfont.SelectedItem = (lastFontFamily)
                ' cmbsize holds Integers, so the size is converted to match an item; Convert
                ' rounds to even, so 10.5 points becomes 10 and 11.5 becomes 12.
                cmbsize.SelectedItem = (Convert.ToInt32(lastFontSize))
            End If
        Else
            boldToolStripButton.Checked = False
            italicToolStripButton.Checked = False
            underlineToolStripButton.Checked = False
            alignLeftToolStripButton.Checked = False
            alignCenterToolStripButton.Checked = False
            alignRightToolStripButton.Checked = False
            cmbfont.SelectedIndex = -1
            cmbsize.SelectedIndex = -1
        End If
        changeFont = True

    End Sub

    ''' <summary>
    ''' Adds the style when add is True and removes it otherwise. A selection is copied into
    ''' rtfHidden and changed one character at a time, so each character keeps its own family, size
    ''' and other styles; then the RTF is put back and the old selection restored. With no
    ''' selection, the caret font is changed instead.
    ''' </summary>
    Private Sub ChangeControlFont(ByVal style As FontStyle, ByVal add As Boolean)

        ' This method changes font of the selected text..
        ' We need to check if more than one font style is selected

        ' Determine if text selected contains more than one font style
        rtfHidden.Rtf = rtf1.SelectedRtf
        Dim rtfLength As Integer = rtfHidden.Text.Length
        Dim slen As Integer = rtf1.SelectionLength
        Dim start As Integer = rtf1.SelectionStart
        Dim i As Integer = 0

        If rtfLength > 0 Then
            While i < rtfLength + 1
                rtfHidden.[Select](i, 1)

                ' Enable multiple fonts with the use of a hidden RichTextBox
                Dim currentFont As Drawing.Font = rtfHidden.SelectionFont
                Dim newFontStyle As FontStyle = currentFont.Style

                If add Then
                    newFontStyle = newFontStyle Or style
                Else
                    newFontStyle = newFontStyle And Not style
                End If
                ' Set font style
                rtfHidden.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
                ' Advances i by one.
                Math.Min(System.Threading.Interlocked.Increment(i), i - 1)
            End While
            ' Set the RTF string of the selection back to form text
            rtfHidden.[Select](0, rtfHidden.Text.Length + 1)
            rtf1.SelectedRtf = rtfHidden.SelectedRtf
            ' Reselect old selection
            rtf1.[Select](start, slen)
        Else
            oldFont = rtf1.SelectionFont
            ' With the caret font exactly Bold and style Bold, the style is removed even when add
            ' is True; a Bold Italic caret with add True stays Bold Italic.
            If oldFont.Style.Equals(style) Or (add = False) Then
                newFont = New Font(oldFont, oldFont.Style And Not style)
            Else
                newFont = New Font(oldFont, oldFont.Style Or style)
            End If
            rtf1.SelectionFont = newFont
        End If
        rtf1.Focus()

    End Sub

    Private Sub rtf1_Enter(ByVal sender As Object, ByVal e As EventArgs)
        UpdateTextInfo()
    End Sub

    Private Sub rtf1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateTextInfo()
    End Sub

    ''' <summary>
    ''' A Font built only from family and size is regular, so the selection's bold, italic and
    ''' underline are replaced together with the family. Errors here are ignored.
    ''' </summary>
    Private Sub cmbfont_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbfont.SelectedIndexChanged
        Try
            If changeFont = True Then
                ' Lets not get out of control now. This updates whatever is selected and sets it's font family
                lastFontFamily = Convert.ToString(cmbfont.SelectedItem)
                rtf1.SelectionFont = New Drawing.Font(lastFontFamily, lastFontSize)
            End If
        Catch ex As Exception
        End Try
        rtf1.Focus()
    End Sub

    Private Sub cmbsize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbsize.SelectedIndexChanged
        If changeFont = True Then
            ' Lets not get out of control now. This updates whatever is selected and sets it's font size
            lastFontSize = Single.Parse(Convert.ToString(cmbsize.SelectedItem))
            rtf1.SelectionFont = New Font(lastFontFamily, lastFontSize)
        End If
        rtf1.Focus()
    End Sub


    ''' <summary>
    ''' The button's Checked state decides whether Bold is added or removed. Afterwards the button
    ''' is set from the resulting font, so it shows what was applied. An error, such as a Nothing
    ''' SelectionFont after a mixed selection, is swallowed.
    ''' </summary>
    Private Sub boldToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles boldToolStripButton.Click
        Try
            If changeFont = True Then
                If boldToolStripButton.Checked = True Then
                    ChangeControlFont(FontStyle.Bold, True)
                Else
                    ChangeControlFont(FontStyle.Bold, False)
                End If
                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the bold handler, for Italic.
    ''' </summary>
    Private Sub italicToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles italicToolStripButton.Click
        Try
            If changeFont = True Then
                If italicToolStripButton.Checked = True Then
                    ChangeControlFont(FontStyle.Italic, True)
                Else
                    ChangeControlFont(FontStyle.Italic, False)
                End If
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the bold handler, for Underline.
    ''' </summary>
    Private Sub underlineToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles underlineToolStripButton.Click
        Try
            If changeFont = True Then
                If underlineToolStripButton.Checked = True Then
                    ChangeControlFont(FontStyle.Underline, True)
                Else
                    ChangeControlFont(FontStyle.Underline, False)
                End If
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The dialog opens on the selection's current color, and Cancel leaves the color unchanged.
    ''' </summary>
    Private Sub colourToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles colourToolStripButton.Click
        ' Show a colour dialog!
        dlgRTFDialogsColor.Color = rtf1.SelectionColor
        If dlgRTFDialogsColor.ShowDialog() = DialogResult.OK Then
            rtf1.SelectionColor = dlgRTFDialogsColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Each alignment button sets the paragraph alignment, then refreshes the toolbar through
    ''' UpdateTextInfo.
    ''' </summary>
    Private Sub alignLeftToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles alignLeftToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Left
        UpdateTextInfo()
    End Sub

    Private Sub alignCenterToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles alignCenterToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Center
        UpdateTextInfo()
    End Sub

    Private Sub alignRightToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles alignRightToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Right
        UpdateTextInfo()
    End Sub

    ''' <summary>
    ''' Toggles bullets on the selected paragraphs.
    ''' </summary>
    Private Sub bulletsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bulletsToolStripButton.Click
        If rtf1.SelectionBullet = False Then
            rtf1.SelectionBullet = True
        Else
            rtf1.SelectionBullet = False
        End If
        UpdateTextInfo()
    End Sub


    ''' <summary>
    ''' Cut, copy and paste are sent as the Shift+Delete, Ctrl+Insert and Shift+Insert keystrokes to
    ''' the focused control.
    ''' </summary>
    Private Sub cutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cutToolStripButton.Click
        SendKeys.Send("+{DEL}")
        UpdateTextInfo()
    End Sub

    Private Sub copyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles copyToolStripButton.Click
        SendKeys.Send("^{INSERT}")
        UpdateTextInfo()
    End Sub

    Private Sub pasteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pasteToolStripButton.Click
        SendKeys.Send("+{INSERT}")
        UpdateTextInfo()
    End Sub


    ''' <summary>
    ''' Lists the files chosen in the dialog as attachments. Each file gets its extension's small
    ''' icon in imageListSmall and an item whose text is the file name and whose Tag is the full
    ''' path, later read by Send_email_ews and Aaben_fil.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Vedhaftbottun.Click


        OpenFileDialogupload.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenFileDialogupload.Title = "Open a Text File"

        OpenFileDialogupload.FileName = ""
        OpenFileDialogupload.Filter = "|*.*"
        Dim DialogResult As DialogResult = OpenFileDialogupload.ShowDialog

        If Not (DialogResult = Windows.Forms.DialogResult.Cancel) Then

            Dim valgt As String = ""

            For Each valgt In OpenFileDialogupload.FileNames

                ' For C:\docs\report.pdf, the extension is pdf and the item text is report.pdf. A
                ' path with no dot gives the whole path as its extension, because LastIndexOf
                ' returns -1.
                Dim extension As String = valgt.Substring(valgt.LastIndexOf(".") + 1, valgt.Length - valgt.LastIndexOf(".") - 1)

                imageListSmall.Images.Add(IconHandler.IconFromExtension(extension, [IconSize].Small).ToBitmap())

                ' Assign to listview
                ListViewFiler.SmallImageList = imageListSmall

                ' The icon just added is the last in the list, so Count - 1 is its index. Icons
                ' stay in the list even when items are removed.
                Dim item As ListViewItem = ListViewFiler.Items.Add(valgt.Substring(valgt.LastIndexOf("\") + 1, valgt.Length - valgt.LastIndexOf("\") - 1), imageListSmall.Images.Count - 1)
                item.Tag = valgt

            Next

            ListViewFiler.Visible = True

            me_resize()

        End If
    End Sub


    ''' <summary>
    ''' Every drag over the form or the body is shown with the Copy effect.
    ''' </summary>
    Private Sub lblLabelTarget_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter


        If e.Data.GetDataPresent(GetType(Label)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.Copy

        End If

    End Sub


    Private Sub lblLabelTarget_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop

        Dim draggedLabel As Label = CType(e.Data.GetData(GetType(Label)), Label)


        ' Only file-list drops are taken, and none while forwarding, which sends no listed files.
        If InStr(Me.Tag, "Forward") > 0 OrElse Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        ' Each dropped path is listed the same way as in Button3_Click.
        For Each FileName As String In CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' create a FileInfo object for the file
            Dim fi As New FileInfo(FileName)
            Dim val As String = fi.FullName

            Dim extension As String = val.Substring(val.LastIndexOf(".") + 1, val.Length - val.LastIndexOf(".") - 1)

            imageListSmall.Images.Add(IconHandler.IconFromExtension(extension, [IconSize].Small).ToBitmap())

            ' Assign to listview
            ListViewFiler.SmallImageList = imageListSmall

            Dim item As ListViewItem = ListViewFiler.Items.Add(val.Substring(val.LastIndexOf("\") + 1, val.Length - val.LastIndexOf("\") - 1), imageListSmall.Images.Count - 1)
            item.Tag = val

        Next
        ListViewFiler.Visible = True

        me_resize()

    End Sub

    ''' <summary>
    ''' On a right-click, rebuilds the shared menu for the control clicked, identified by its Name,
    ''' and shows it at the mouse. The point used is the screen position minus the form's left and
    ''' top, raised by 50 pixels.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As MouseEventArgs) Handles rtf1.MouseDown, ListViewFiler.MouseDown

        If e.Button = MouseButtons.Right Then

            If sender.name = "rtf1" Then
                contextMenuForColumn1.menuitems.clear()
                contextMenuForColumn1.MenuItems.Add("Klip", New EventHandler(AddressOf cutToolStripButton_Click))
                contextMenuForColumn1.MenuItems.Add("Kopier", New EventHandler(AddressOf copyToolStripButton_Click))
                contextMenuForColumn1.MenuItems.Add("Sæt ind", New EventHandler(AddressOf pasteToolStripButton_Click))

            End If

            If sender.name = "ListViewFiler" Then
                contextMenuForColumn1.menuitems.clear()
                contextMenuForColumn1.MenuItems.Add("Åben", New EventHandler(AddressOf Aaben_fil))
                contextMenuForColumn1.MenuItems.Add("Fjern", New EventHandler(AddressOf Fjern_Fil))

            End If

            contextMenuForColumn1.Show(Me, New Point(Control.MousePosition.X - Me.Left, Control.MousePosition.Y - 50 - Me.Top))

        End If


    End Sub

    ''' <summary>
    ''' Walks from the last item back, so removing one does not shift items still to be checked. An
    ''' empty list is hidden, and the layout then shrinks it.
    ''' </summary>
    Private Sub Fjern_Fil(sender As Object, e As EventArgs)


        Dim i As Integer = 0
        For i = ListViewFiler.Items.Count - 1 To 0 Step -1

            If ListViewFiler.Items.Item(i).Selected = True Then
                ListViewFiler.Items.Item(i).Remove()
            End If

        Next

        If ListViewFiler.Items.Count = 0 Then
            ListViewFiler.Visible = False
        End If

        me_resize()


    End Sub


    ''' <summary>
    ''' Opens the focused item's stored path with its default program; any error, including having
    ''' no focused item, is ignored.
    ''' </summary>
    Private Sub Aaben_fil(sender As Object, e As EventArgs) Handles ListViewFiler.DoubleClick
        Me.Cursor = Cursors.WaitCursor

        Try
            Process.Start(ListViewFiler.Items(ListViewFiler.FocusedItem.Index).Tag)
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows name suggestions for the fragment typed after the last ";" in the box that changed.
    ''' Row 0 of ListView2 is always blank, so more than one row means at least one match.
    ''' </summary>
    Private Sub Til_box_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
      Handles Til_box.TextChanged, CC_box.TextChanged

        ListView2.Items.Clear()
        ListView2.Items.Add("")

        tekstbox = sender

        Try


            Dim i As Integer
            Dim y As String

            For i = 0 To Navne_Send_Antal - 1
                y = Navne_Send(i)

                Dim idx As Integer = sender.Text.LastIndexOf(";") + 1

                If idx = sender.Text.Length Then Exit For


                ' A name shorter than the typed fragment is taken whole here and so does not
                ' match.
                Dim tekst1 As String = Microsoft.VisualBasic.Left(y, sender.Text.Length - idx)

                Dim tekst2 As String = sender.Text.Substring(idx, sender.Text.Length - idx)
                ' The prefix test ignores case, so "AN" matches a name starting with "An".
                If String.Compare(tekst1, tekst2, True) = 0 Then
                    ListView2.Items.Add(Navne_Send(i))
                End If
            Next

            If ListView2.Items.Count() > 1 Then
                ListView2.Items(0).Selected = True
                Dim fnt As New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                Dim size As SizeF = New SizeF
                Using bmp As New Bitmap(1, 1), g As Graphics = System.Drawing.Graphics.FromImage(bmp)
                    size = g.MeasureString(sender.Text, fnt)
                End Using
                fnt.Dispose()

                ' The list opens near the end of the typed text, as measured in 8-point Microsoft
                ' Sans Serif, 15 pixels to the left. It is kept inside the form's right edge and
                ' not left of the box.
                ListView2.Left = sender.Left + size.Width - 15
                If ListView2.Left + ListView2.Width > Me.Width Then
                    ListView2.Left = Me.Width - ListView2.Width
                End If

                If ListView2.Left < sender.Left Then
                    ListView2.Left = sender.Left
                End If

                ListView2.Visible = True
                Panel1.Visible = True

                ' Uses 14 pixels per row plus two rows, capped at 160. Three matches give (4 + 2)
                ' * 14 = 84, and nine or more give 160.
                Dim lvh As Integer = (ListView2.Items.Count + 2) * 14
                If lvh > 160 Then lvh = 160

                ListView2.Height = lvh
                ListView2.Top = sender.top - 15
                Panel1.Top = ListView2.Top
                Panel1.Left = ListView2.Left

                ListView2.BringToFront()
                Panel1.BringToFront()
                ' The recipient boxes are brought in front of the list, so it does not cover the
                ' box being typed in.
                Til_box.BringToFront()

                If sender.name = "CC_box" Then
                    CC_box.BringToFront()
                End If
            Else
                ListView2.Visible = False
                Panel1.Visible = False

            End If

            ' Selects and scrolls to the first matching row; the blank row 0 never matches a
            ' non-empty fragment.
            For i = 0 To ListView2.Items.Count - 1
                Dim x_1 As String = ListView2.Items(i).Text

                Dim idx As Integer = (sender.Text.LastIndexOf(";") + 1)
                If idx = sender.Text.Length Then Exit For

                Dim tekst1 As String = Microsoft.VisualBasic.Left(x_1, sender.Text.Length - idx)
                Dim tekst2 As String = sender.Text.Substring(idx, sender.Text.Length - idx)
                If String.Compare(tekst1, tekst2, True) = 0 Then
                    ListView2.Items(i).Selected = True
                    ListView2.Items(i).EnsureVisible()

                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Seeds the suggestion names with one entry. ListView2 gets a single 270-pixel column in
    ''' Details view and keeps showing its selection when it loses focus.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        tekstbox.Name = ""
        Navne_Send(0) = "xxx <xxx@xx.dk>"

        Navne_Send_Antal = 1

        With ListView2
            .Columns.Add("Abadaba", 270) ' header,width
            .View = View.Details
            .HideSelection = False
        End With
    End Sub

    ''' <summary>
    ''' Hides the suggestions when focus moves to a recipient box other than the one they were shown
    ''' for. Before any typing, tekstbox has an empty Name, so they are hidden then.
    ''' </summary>
    Public Sub textbox_focus(ByVal sender As Object, ByVal e As EventArgs) Handles Til_box.GotFocus, CC_box.GotFocus
        If sender.name <> tekstbox.Name Then
            ListView2.Visible = False
            Panel1.Visible = False


        End If


    End Sub
    ''' <summary>
    ''' The Down arrow moves focus into the suggestions at the first real name, row 1.
    ''' </summary>
    Public Sub KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Til_box.KeyUp, CC_box.KeyUp

        If e.KeyCode = Keys.Down Then
            If ListView2.Items.Count > 1 Then
                ListView2.Items(1).Selected = True
                ListView2.Items(1).Focused = True
                ListView2.Select()


            End If
        End If

    End Sub
    Sub listview2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView2.KeyUp
        Dim i As Integer = 0

        If e.KeyCode = Keys.Enter Then


            For i = 0 To ListView2.Items.Count - 1
                If ListView2.Items(i).Selected = True Then

                    Dim itemID As Integer

                    itemID = tekstbox.Text.Length - tekstbox.Text.LastIndexOf(";") - 1

                    If itemID < 0 Then itemID = 0

                    tekstbox.Text = tekstbox.Text.Substring(0, tekstbox.Text.Length - itemID) & ListView2.Items(i).Text & ";"

                    tekstbox.Select()
                    SendKeys.Send("{END}")

                    Exit For
                End If
            Next


        End If
        ' Up on the blank row 0 returns focus to the text box.
        If e.KeyCode = Keys.Up And ListView2.Items(0).Selected Then
            tekstbox.Select()
            SendKeys.Send("{END}")

        End If

    End Sub

    ''' <summary>
    ''' A double-click picks a name the same way as Enter.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.DoubleClick
        Dim i As Integer = 0

        For i = 0 To ListView2.Items.Count - 1
            If ListView2.Items(i).Selected = True Then

                Dim itemID As Integer

                itemID = tekstbox.Text.Length - tekstbox.Text.LastIndexOf(";") - 1

                If itemID < 0 Then itemID = 0

                tekstbox.Text = tekstbox.Text.Substring(0, tekstbox.Text.Length - itemID) & ListView2.Items(i).Text & ";"

                tekstbox.Select()
                SendKeys.Send("{END}")

                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Focus on the subject or the body hides the suggestions.
    ''' </summary>
    Private Sub Emne_TextChanged(sender As Object, e As EventArgs) Handles Emne.GotFocus, rtf1.GotFocus
        ListView2.Visible = False
        Panel1.Visible = False
    End Sub


End Class
