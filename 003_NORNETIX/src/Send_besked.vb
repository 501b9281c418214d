' Composes and sends an email from a rich-text editor, over Exchange Web Services when
' ParameterGrouddata.EWS is set and over WebDAV otherwise. The form's Tag selects the starting
' mode at load: "Svar", "Svar_Alle", "Forward|…", or a new message. On send, ConvertToHTML turns
' the editor's RTF into HTML and writes embedded pictures as numbered JPEG files in the InsideHTML
' temp folder. Each sender then rewrites those file paths into cid: references and attaches the
' files inline. The same form also handles formatting buttons, a list of file attachments, and a
' suggestion popup for the To and Cc boxes that fills in names from the Navne_Send array.
Imports Independentsoft.Exchange
Imports EasyByte
Public Class Send_besked
    Inherits System.Windows.Forms.Form

#Region "Formater email"
    ''' <summary>
    ''' Family and size last applied or read from the caret. The combo handlers build new fonts from
    ''' these values, so a size change keeps the last family and a family change keeps the last
    ''' size.
    ''' </summary>
    Private lastFontFamily As String = "Verdana"
    Private lastFontSize As Single = 10
    ''' <summary>
    ''' Guard flag. UpdateTextInfo clears it while it syncs the combos and buttons to the text, so
    ''' that their change events do not push fonts back onto the selection.
    ''' </summary>
    Private changeFont As Boolean = True
    ''' <summary>
    ''' Used only by ChangeControlFont when the selection is empty.
    ''' </summary>
    Private oldFont As Font
    Private newFont As Font

    ''' <summary>
    ''' Several handlers in this class answer MyBase.Load. This one wires drag and drop onto the
    ''' editor and fills the recipients or body according to the mode held in Tag.
    ''' </summary>
    Sub Send_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ListViewFiler.View = View.List
        Til_box.Select()
        AddHandler rtf1.DragEnter, AddressOf lblLabelTarget_DragEnter
        AddHandler rtf1.DragDrop, AddressOf lblLabelTarget_DragDrop
        rtf1.AllowDrop = True
        ' Reply and reply-all both pass the address shown on Nyheder to a helper chosen by the EWS
        ' setting, then put the caret in the body.
        If Me.Tag = "Svar" Then
            If ParameterGrouddata.EWS = True Then
                Module3.Email_To_EWS(Nyheder.Email_Address.Text)
            Else
                Email_To(Nyheder.Email_Address.Text)
            End If

            rtf1.Select()
        End If
        If Me.Tag = "Svar_Alle" Then
            If ParameterGrouddata.EWS = True Then
                Module3.Email_To_All_EWS(Nyheder.Email_Address.Text)
            Else
                Email_To_All(Nyheder.Email_Address.Text)
            End If

            rtf1.Select()

        End If
        ' A forward Tag has the form "Forward|x". Only the part after the first "|" (index 1 of
        ' the split) is passed on.
        If InStr(Me.Tag, "Forward|") > 0 Then
            Dim Vartype_split() As String
            Vartype_split = Me.Tag.ToString.Split("|")
            If ParameterGrouddata.EWS = True Then
                Module3.Email_Forward_EWS(Nyheder.Email_Address.Text, Vartype_split(1))
            Else
                Email_Forward(Nyheder.Email_Address.Text, Vartype_split(1))
            End If

        End If

        ' Runs the layout once so the controls fit the form's starting size.
        me_resize()
    End Sub

    ''' <summary>
    ''' Stretches each field to 15 px short of the form's right edge. For example, with a form width
    ''' of 800 and Til_box.Left of 80, the width becomes 705. The toolbar is stacked 7 px below the
    ''' attachment list, the editor 25 px below the toolbar, and the editor fills down to 40 px
    ''' above the bottom.
    ''' </summary>
    Private Sub me_resize() Handles MyBase.Resize
        Til_box.Width = Me.Width - 15 - Til_box.Left
        CC_box.Width = Me.Width - 15 - CC_box.Left
        Emne.Width = Me.Width - 15 - Emne.Left
        ListViewFiler.Width = Me.Width - 15 - ListViewFiler.Left
        ' The hidden attachment list still reserves 24 px, so the toolbar position depends on
        ' whether any attachments are listed.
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
        rtf1.Height = Me.Height - 40 - rtf1.Top
    End Sub

    ''' <summary>
    ''' Sending follows the same EWS switch as loading, so replies and sends use the same transport.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If ParameterGrouddata.EWS = True Then
            Send_email_ews()
        Else
            Send_email()
        End If

    End Sub

    ''' <summary>
    ''' The EWS path creates the message on the server first, adds each attachment to that stored
    ''' item, and only then sends it.
    ''' </summary>
    Private Sub Send_email_ews()
        Me.Cursor = Cursors.WaitCursor


        Dim Exchange_service As Independentsoft.Exchange.Service = New Independentsoft.Exchange.Service()
        ' Windows authentication uses the current process credentials. Otherwise a name and
        ' password are sent, and for Office365 the name is Logon_user.ExchangeEmail instead of the
        ' Outlook login name.
        If ParameterGrouddata.LoginMetodeAD = "WindowsAuthentication" Then 'Windows or Exchange Authentication
            Dim credential As System.Net.ICredentials

            credential = System.Net.CredentialCache.DefaultCredentials
            Exchange_service = New Independentsoft.Exchange.Service(ParameterGrouddata.EWS_server, credential)


        Else
            Dim credential As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.OutlookLoginUsername, ParameterGrouddata.LoginPassword)
            If ParameterGrouddata.EWS_server_version = "Office365" Then
                credential = New System.Net.NetworkCredential(Logon_user.ExchangeEmail, ParameterGrouddata.LoginPassword) 'Office 365
            End If

            Exchange_service = New Independentsoft.Exchange.Service(ParameterGrouddata.EWS_server, credential)

        End If
        ' An explicit request version is set only for non-Office365 servers, mapped from the
        ' configured text by GetEWSVersion.
        If ParameterGrouddata.EWS_server_version <> "Office365" Then
            Exchange_service.RequestServerVersion = GetEWSVersion(ParameterGrouddata.EWS_server_version)
        End If

        Dim item As Independentsoft.Exchange.Message = New Message

        item.Subject = Me.Emne.Text

        ' The prefix is built from the current date, the time without colons, and the seconds. It
        ' keeps this message's inline image names distinct, and the same prefix must be used both
        ' for conversion and for the cid lookup below.
        Dim Filename_InsideAttachement As String = datotodate(Date.Now.ToShortDateString) & Date.Now.ToShortTimeString.Replace(":", "") & Date.Now.Second

        ' Besides returning HTML, the conversion clears the InsideHTML folder and writes pictures
        ' there as prefix0.jpeg, prefix1.jpeg, and so on.
        Dim HTML_Email As String = ConvertToHTML(Me.rtf1, False, Filename_InsideAttachement)


        Dim i As Int32 = 0

        For i = 0 To 100
            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg") Then
                HTML_Email = HTML_Email.Replace("file:///" & DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg", "cid:" & Filename_InsideAttachement & i & ".jpeg@123456")
            Else
                Exit For
            End If

        Next


        ' Attachments stay hidden unless the user listed real files, so inline images alone do not
        ' show as attachments.
        item.HideAttachments = True
        item.Body = New Independentsoft.Exchange.Body(HTML_Email, BodyType.HTML)

        Dim Bodytext As String = item.BodyHtmlText

        Dim Mailadr() As String
        Dim Mailadr_memo() As String
        ' Addresses are separated by ";". Entries that are empty after trimming are skipped. Each
        ' kept entry is trimmed.
        Mailadr = Til_box.Text.Split(";")
        For i = 0 To Mailadr.Count - 1
            If Mailadr(i).Trim <> "" Then
                item.ToRecipients.Add(New Mailbox(Mailadr(i).Trim))
            End If
        Next

        Mailadr_memo = CC_box.Text.Split(";")
        For i = 0 To Mailadr_memo.Count - 1
            If Mailadr_memo(i).Trim <> "" Then
                item.CcRecipients.Add(New Mailbox(Mailadr_memo(i).Trim))
            End If
        Next

        ' The item must exist on the server (CreateItem returns its id) before any attachment can
        ' be added to it.
        If ListViewFiler.Items.Count > 0 Then item.HideAttachments = False
        Dim elm As ItemId = Exchange_service.CreateItem(item)

        Dim attachment As FileAttachment = New FileAttachment()


        Dim imageCounter = 0
        ' Each attachment's Tag holds the full file path stored when it was added to the list.
        ' After every CreateAttachment, the item's change key is replaced with the new root change
        ' key, so the next call and the final Send refer to the latest version of the item.
        For imageCounter = 0 To ListViewFiler.Items.Count() - 1

            attachment = New FileAttachment(ListViewFiler.Items(imageCounter).Tag.ToString())
            Dim id As AttachmentId = Exchange_service.CreateAttachment(attachment, elm)
            elm.ChangeKey = id.RootItemChangeKey
        Next

        ' Repeats the same 0-to-100 scan as above. Each image becomes an inline attachment whose
        ' ContentId equals the cid text already placed in the HTML. The temp file is then deleted,
        ' and a failed delete is ignored.
        For i = 0 To 100
            Dim attachment_inline As FileAttachment
            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg") Then
                attachment_inline = New FileAttachment(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg")
                attachment_inline.ContentId = Filename_InsideAttachement & i & ".jpeg@123456"
                Dim id As AttachmentId = Exchange_service.CreateAttachment(attachment_inline, elm)
                elm.ChangeKey = id.RootItemChangeKey
                If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg") Then
                    Try
                        System.IO.File.Delete(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & Filename_InsideAttachement & i & ".jpeg")
                    Catch ex As Exception
                    End Try
                End If
            Else
                Exit For

            End If

        Next
        ' Sending uses the id and change key updated by the last attachment call. The form closes
        ' only after a successful send, because any exception above leaves before this point.
        Exchange_service.Send(elm)

        Me.Cursor = Cursors.Default

        Me.Close()


    End Sub

    ''' <summary>
    ''' The WebDAV path sets To and Cc to the raw box text and uses the fixed image prefix "image".
    ''' Unlike the EWS path, it afterwards calls Set_properties_email for replies and forwards.
    ''' </summary>
    Private Sub Send_email()

        Me.Cursor = Cursors.WaitCursor
        Dim credential As System.Net.NetworkCredential = New System.Net.NetworkCredential(ParameterGrouddata.LoginUsername, ParameterGrouddata.LoginPassword)
        Dim session As Independentsoft.Webdav.Exchange.WebdavSession = New Independentsoft.Webdav.Exchange.WebdavSession(credential)
        ' The mailbox URL is the server, "/exchange/", and the login name in lower case.
        session.UserMailbox = ParameterGrouddata.ExchangeServer & "/exchange/".ToLower & ParameterGrouddata.emailaddress_Loginname_for_exchange.ToLower
        Dim resource As Independentsoft.Webdav.Exchange.Resource = New Independentsoft.Webdav.Exchange.Resource(session)
        Dim message As Independentsoft.Webdav.Exchange.ContentClass.Message = New Independentsoft.Webdav.Exchange.ContentClass.Message()

        Dim inbox As String = resource.Mailbox
        message.To = Til_box.Text
        message.Cc = CC_box.Text
        message.Subject = Me.Emne.Text
        ' Conversion writes pictures as image0.jpeg, image1.jpeg, and so on in the InsideHTML
        ' folder.
        message.HtmlDescription = ConvertToHTML(Me.rtf1, False, "image")

        Dim i As Int32 = 0

        ' For each image found in sequence, the file path in the HTML becomes cid:imageN.jpeg and
        ' the file is attached. The first missing number ends the loop.
        For i = 0 To 100
            If System.IO.File.Exists(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & "image" & i & ".jpeg") Then
                message.HtmlDescription = message.HtmlDescription.Replace("file:///" & DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & "image" & i & ".jpeg", "cid:" & "image" & i & ".jpeg")
                message.AddAttachment(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML\" & "image" & i & ".jpeg")

            Else
                Exit For
            End If

        Next

        ' The item is created once, after all inline images are attached. i is now the number
        ' of inline images.
        Dim href As String = resource.CreateItem(message).Response(0).HRef

        ' The two properties set each inline attachment's cid name and its MIME type "image/jpeg".
        Dim imageIndex As Int32
        ' The attachment URLs are built from the created item's href plus the image file name.
        ' This relies on the attachments being stored under those same names.
        For imageIndex = 0 To i - 1
            resource.SetProperty(href & "/" & "image" & imageIndex & ".jpeg", "x3712001f", "http://schemas.microsoft.com/mapi/proptag/", "image" & imageIndex & ".jpeg")
            resource.SetProperty(href & "/" & "image" & imageIndex & ".jpeg", "x370e001f", "http://schemas.microsoft.com/mapi/proptag/", "image/jpeg")
        Next

        ' Listed file attachments are added to the message object here, after the server item has
        ' been created.
        For i = 0 To ListViewFiler.Items.Count() - 1
            message.AddAttachment(ListViewFiler.Items(i).Tag)
        Next
        resource.SendMessage(message)


        Me.Cursor = Cursors.Default
        ' "Ny_email" marks a fresh message. For any other Tag, Set_properties_email is given the
        ' address from Nyheder and the Tag itself.
        If Me.Tag <> "Ny_email" Then
            Set_properties_email(Nyheder.Email_Address.Text, Me.Tag)
        End If
        Me.Close()

    End Sub

    Public Function ConvertToHTML(rtf As RichTextBox, ByRef Only_Body As Boolean, Optional Imagename As String = "image") As String

        Try
            ' The folder is emptied first so images left from an earlier conversion are not picked
            ' up by the numbered scans in the send methods. Failures in both steps are ignored.
            DeleteFilesInDir(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")
        Catch ex As Exception
        End Try

        Try
            IO.Directory.CreateDirectory(DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML")
        Catch ex As Exception
        End Try

        ' RTF writes a literal backslash as "\\". That pair is swapped for "||||" before
        ' conversion and turned back into a single "\" in the HTML afterwards. The swapped RTF is
        ' assigned back to the control passed in, so the control's content is changed by this
        ' call.
        rtf.Rtf = rtf.Rtf.Replace("\\", "||||")

        Dim h As RTF2HTMLv8 = New RTF2HTMLv8()
        h.HTML_Title = "Email"
        h.HTML_Colour = "white"

        h.RTF_Text = rtf.Rtf

        h.Generator = "Sydabex ApS / NorneTix"
        h.CleanRTF = "yes"
        h.CleanHTML = "no"
        h.XHTMLOutput = "no"
        If Only_Body = True Then
            h.Links = "no"
        Else
            h.Links = "yes"
        End If

        h.DoDebug = "no"
        h.ConvertImages = "yes"
        h.ImageFolder = DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML"
        h.ImageFormat = "jpg"
        h.ImageName = Imagename
        h.LicenseKey = "YOUR_RTF2HTML_LICENSE_KEY"
        h.ConvertRTF()

        Dim Mailtext As String = h.HTML_Text
        ' Restores each placeholder to one backslash, matching the swap made before conversion.
        Mailtext = Mailtext.Replace("||||", "\")
        If Only_Body = True Then
            Dim pos1 As Int32
            Dim pos2 As Int32
            ' InStr is 1-based while Substring is 0-based. For "<html><body>Hi</body>", "<body" is
            ' found at 7 and ">" at 12. Substring(12) gives "Hi</body>", "</body" is then at 3,
            ' and Substring(0, 2) leaves "Hi".
            pos1 = InStr(Mailtext.ToLower, "<body", CompareMethod.Binary)
            pos2 = InStr(pos1, Mailtext.ToLower, ">")

            Mailtext = Mailtext.Substring(pos2, Mailtext.Length - pos2)
            pos1 = InStr(Mailtext.ToLower, "</body", CompareMethod.Binary)
            Mailtext = Mailtext.Substring(0, pos1 - 1)
            ' Image links inside the body are reduced to the "##Folder##" token in place of the
            ' full folder path.
            Mailtext = Mailtext.Replace("file:///" & DrevC("n") & "\Nornetix\HOStemp\TempFiler\Upload\InsideHTML", "##Folder##")
        End If

        h = Nothing

        Return Mailtext

    End Function


    Private Sub Til_Click(sender As Object, e As EventArgs) Handles cc.Click, Til.Click
        If ParameterGrouddata.EWS = True Then
            Kontakter_EWS.Show()
        Else
            Kontakter.Show()
        End If
    End Sub

    ''' <summary>
    ''' Fills the font combo with every installed family and the size combo with whole numbers from
    ''' 6 to 150, then shows Verdana 11 as the starting choice.
    ''' </summary>
    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Add the font families to the combo box
        Dim intIndex As Int32
        Dim FontList() As FontFamily
        Dim intFontCount As Integer
        FontList = FontFamily.Families
        intFontCount = FontFamily.Families.GetLength(0) - 1

        For intIndex = 0 To intFontCount
            cmbfont.Items.Add(FontList(intIndex).Name)
        Next

        ' Add the size up to 150 to the combo box
        For intIndex = 6 To 150
            cmbsize.Items.Add(intIndex)
        Next

        cmbsize.Text = "11"
        cmbfont.Text = "Verdana"

        ' update the state of the tool strip buttons
        boldToolStripButton.Checked = False
    End Sub

    ' updates the state of the tool buttons
    Private Sub UpdateTextInfo()
        ' changeFont is False for the whole update, so setting SelectedItem on the combos below
        ' does not restyle the text. It is set back to True at the end.
        changeFont = False

        ' SelectionFont is Nothing when the selection mixes fonts. In that case all buttons are
        ' cleared and both combos show no entry.
        If Not rtf1.SelectionFont Is Nothing Then


            ' Buttons and combos follow the text only when nothing is selected, that is, when only
            ' the caret position is being read.
            If rtf1.SelectedText = "" Then
                ' find out which attributes are applied to the text
                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
                ' find out the alignment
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
                ' find out the current bullet setting
                bulletsToolStripButton.Checked = rtf1.SelectionBullet
                ' The caret's font is saved so later combo changes start from it.
                lastFontFamily = rtf1.SelectionFont.Name

                lastFontSize = rtf1.SelectionFont.SizeInPoints

                ' show the current font selection
                cmbfont.SelectedItem = Me.lastFontFamily
                ' The size items are Integers, so the point size is converted before lookup. For
                ' example, 10.5 rounds to 10 under Convert's even rounding, and 11.5 rounds to 12.
                cmbsize.SelectedItem = Convert.ToInt32(lastFontSize)

            End If
        Else
            ' update the state of the tool strip buttons
            boldToolStripButton.Checked = False
            italicToolStripButton.Checked = False
            underlineToolStripButton.Checked = False
            alignLeftToolStripButton.Checked = False
            alignCenterToolStripButton.Checked = False
            alignRightToolStripButton.Checked = False

            ' clear out current font selection
            cmbfont.SelectedIndex = -1
            cmbsize.SelectedIndex = -1

        End If
        ' Re-enables font changes from the combos.
        changeFont = True
    End Sub

    ' special case: used to change selected font to bold/italic
    ' it manipulates richtexbox1.selectedrtf property (TRICKY)
    Private Sub ChangeControlFont(ByVal style As FontStyle, ByVal add As Boolean)


        ' load selected rtf text into hidden rich text box
        rtfHidden.Rtf = rtf1.SelectedRtf

        ' variables for looping thru the selected text
        Dim length As Integer = rtfHidden.Text.Length
        ' Restyles the selection one character at a time inside the hidden box. Each character
        ' keeps its own family and size and only gains or loses the given style, so mixed-font
        ' selections survive. The result is then pasted back over the selection in rtf1.
        Dim selLength As Integer = rtf1.SelectionLength
        Dim selStart As Integer = rtf1.SelectionStart, i As Integer = 0

        If length > 0 Then
            ' The loop runs to length inclusive, one position past the last character.
            While (i < length + 1)
                ' select i'th character
                rtfHidden.[Select](i, 1)

                ' get current font
                Dim ft As Font = rtfHidden.SelectionFont

                ' toggle style
                Dim styles As FontStyle = ft.Style

                If add Then
                    styles = styles Or style
                Else
                    styles = styles And Not style
                End If

                ' set new font to the char
                rtfHidden.SelectionFont = New Font(ft.FontFamily, ft.Size, styles)
                ' Only the increment matters here: i goes up by one, and the Math.Min result is
                ' discarded.
                Math.Min(System.Threading.Interlocked.Increment(i), i - 1)
            End While

            ' re-select the original selected text and replace it
            rtfHidden.[Select](0, rtfHidden.Text.Length + 1)

            ' Replacing SelectedRtf swaps the whole selection at once, and the original range is
            ' then selected again.
            rtf1.SelectedRtf = rtfHidden.SelectedRtf

            ' re-select the original selected text so that the user thinks
            ' nothing has changed -- just the style
            rtf1.Select(selStart, selLength)
        Else
            'Tilføj denne else for at vel selectiontext hvis tommmmmmm
            oldFont = rtf1.SelectionFont

            ' With no selection, the caret font is changed. If its style is exactly the requested
            ' style, the style is removed even when add is True. For example, on plain bold text a
            ' bold click with add True turns bold off. Otherwise the style is added, or removed
            ' when add is False.
            If oldFont.Style.Equals(style) Or add = False Then
                'Works with combination like bold italic offf
                'style = 0: add =False = remove all styles ...etc.
                newFont = New Font(oldFont, oldFont.Style And Not style)
            Else
                newFont = New Font(oldFont, oldFont.Style Or style)
            End If
            ' Focus goes back to the editor so typing continues with the new style.
            rtf1.SelectionFont = newFont

        End If

        rtf1.Focus()

    End Sub

    Private Sub rtf1_Enter(sender As Object, e As EventArgs)
        UpdateTextInfo()
    End Sub

    Private Sub rtf1_SelectionChanged(sender As Object, e As EventArgs)
        UpdateTextInfo()
    End Sub

    ''' <summary>
    ''' The new font is built from family and size only, so it has regular style. Exceptions, such
    ''' as a family that cannot be created in regular style, are ignored.
    ''' </summary>
    Private Sub cmbfont_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbfont.SelectedIndexChanged
        Try
            If changeFont = True Then
                lastFontFamily = Convert.ToString(cmbfont.SelectedItem)
                rtf1.SelectionFont = New Font(lastFontFamily, lastFontSize)
            End If
        Catch ex As Exception
        End Try
        rtf1.Focus()

    End Sub

    ''' <summary>
    ''' The item text is parsed back to a Single and paired with the last family.
    ''' </summary>
    Private Sub cmbsize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbsize.SelectedIndexChanged
        If changeFont = True Then
            lastFontSize = Single.Parse(Convert.ToString(cmbsize.SelectedItem))
            rtf1.SelectionFont = New Font(lastFontFamily, lastFontSize)
        End If
        rtf1.Focus()
    End Sub

    ''' <summary>
    ''' Checked is passed as add. After the change, the button is set again from the actual font, so
    ''' it shows the real state. Errors, for example a mixed selection with no SelectionFont, are
    ''' ignored. The italic and underline handlers below follow the same pattern.
    ''' </summary>
    Private Sub boldToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles boldToolStripButton.Click
        Try
            If changeFont = True Then
                If boldToolStripButton.Checked Then
                    ChangeControlFont(FontStyle.Bold, True)
                Else
                    ChangeControlFont(FontStyle.Bold, False)
                End If

                boldToolStripButton.Checked = rtf1.SelectionFont.Bold

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub italicToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles italicToolStripButton.Click
        Try
            If changeFont = True Then
                If italicToolStripButton.Checked Then
                    ChangeControlFont(FontStyle.Italic, True)
                Else
                    ChangeControlFont(FontStyle.Italic, False)
                End If

                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub underlineToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles underlineToolStripButton.Click
        Try
            If changeFont = True Then
                If underlineToolStripButton.Checked Then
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
    ''' The dialog opens with the selection's current colour, and the colour changes only on OK.
    ''' </summary>
    Private Sub colourToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles colourToolStripButton.Click
        dlgRTFDialogsColor.Color = rtf1.SelectionColor
        If (dlgRTFDialogsColor.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            rtf1.SelectionColor = dlgRTFDialogsColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Each alignment button sets alignment and then calls UpdateTextInfo so that exactly one
    ''' alignment button appears checked.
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

    Private Sub bulletsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bulletsToolStripButton.Click
        ' Toggles bullets for the selected paragraphs.
        If rtf1.SelectionBullet = False Then
            rtf1.SelectionBullet = True
        Else
            rtf1.SelectionBullet = False
        End If

        UpdateTextInfo()
    End Sub


    ''' <summary>
    ''' Cut, copy and paste are sent as the Windows keystrokes Shift+Del, Ctrl+Insert and
    ''' Shift+Insert to the control that has focus.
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


#End Region
#Region "Vedhæftede filer"

    ''' <summary>
    ''' Adds each chosen file to the attachment list. Any dialog result other than Cancel counts as
    ''' a choice.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim str1 As String

        OpenFileDialogupload.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenFileDialogupload.Title = "Open a Text File"
        OpenFileDialogupload.FileName = ""
        OpenFileDialogupload.Filter = "|*.*"

        Dim Result As DialogResult = OpenFileDialogupload.ShowDialog()
        Dim Name As String = OpenFileDialogupload.FileName
        If Result <> Windows.Forms.DialogResult.Cancel Then
            str1 = ""
            For Each str1 In OpenFileDialogupload.FileNames

                ' The extension is the text after the last ".". For "C:\a\b.pdf" this gives "pdf"
                ' and the display name "b.pdf". A path with no dot yields the whole path as its
                ' extension.
                Dim FileExt As String = str1.Substring(str1.LastIndexOf(".") + 1, str1.Length - str1.LastIndexOf(".") - 1)
                Dim ico As Bitmap = IconHandler.IconFromExtension(FileExt, IconSize.Small).ToBitmap()
                Me.imageListSmall.Images.Add(ico)
                Me.ListViewFiler.SmallImageList = Me.imageListSmall

                ' A new icon is appended for every file and the item uses the last index, so item
                ' and icon stay paired. The Tag keeps the full path that the send methods read.
                ListViewFiler.Items.Add(str1.Substring(str1.LastIndexOf("\") + 1, str1.Length - str1.LastIndexOf("\") - 1), (imageListSmall.Images.Count - 1)).Tag = str1
            Next
            ListViewFiler.Visible = True
            me_resize()
        End If
    End Sub

    ''' <summary>
    ''' One menu is shared by the editor and the attachment list. Its items are rebuilt on every
    ''' right-click.
    ''' </summary>
    Dim contextMenuForColumn1 As New System.Windows.Forms.ContextMenu
    Public imageListSmall As New System.Windows.Forms.ImageList
    ''' <summary>
    ''' Handles both the form and the editor. Every drag shows the Copy effect, whether or not it
    ''' carries a Label.
    ''' </summary>
    Private Sub lblLabelTarget_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter


        If e.Data.GetDataPresent(GetType(System.Windows.Forms.Label)) Then
            e.Effect = DragDropEffects.Copy
            Exit Sub
        Else
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Only file drops are used. Any other dropped data leaves nothing in FileDrop, and the handler
    ''' exits. Each file is listed the same way as in Button3_Click.
    ''' </summary>
    Private Sub lblLabelTarget_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop


        ' Get the dragged label from the DataObject
        Dim strDroppedLabelName As System.Windows.Forms.Label = e.Data.GetData(GetType(System.Windows.Forms.Label))

        Dim droppedFileList() As String = e.Data.GetData(DataFormats.FileDrop)
        If droppedFileList Is Nothing Then Exit Sub

        For Each fileItem As String In droppedFileList
            Dim fi As New IO.FileInfo(fileItem)
            Dim filenavn As String = fi.FullName
            Dim FileExt As String = filenavn.Substring(filenavn.LastIndexOf(".") + 1, filenavn.Length - filenavn.LastIndexOf(".") - 1)
            Dim ico As Bitmap = IconHandler.IconFromExtension(FileExt, IconSize.Small).ToBitmap()
            Me.imageListSmall.Images.Add(ico)
            Me.ListViewFiler.SmallImageList = Me.imageListSmall

            ListViewFiler.Items.Add(filenavn.Substring(filenavn.LastIndexOf("\") + 1, filenavn.Length - filenavn.LastIndexOf("\") - 1), (imageListSmall.Images.Count - 1)).Tag = filenavn
        Next
        ListViewFiler.Visible = True
        me_resize()

    End Sub

    ''' <summary>
    ''' On right-click, the menu items depend on which control was clicked, found by its Name.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(sender As Object, e As MouseEventArgs) Handles ListViewFiler.MouseDown, rtf1.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If sender.name = "rtf1" Then
                contextMenuForColumn1.menuitems.clear()
                contextMenuForColumn1.MenuItems.Add("Klip", AddressOf cutToolStripButton_Click)
                contextMenuForColumn1.MenuItems.Add("Kopier", AddressOf copyToolStripButton_Click)
                contextMenuForColumn1.MenuItems.Add("Sæt ind", AddressOf pasteToolStripButton_Click)

            End If
            If sender.name = "ListViewFiler" Then
                contextMenuForColumn1.menuitems.clear()
                contextMenuForColumn1.MenuItems.Add("Åben", AddressOf Aaben_fil)
                contextMenuForColumn1.MenuItems.Add("Fjern", AddressOf Fjern_Fil)
            End If

            ' The menu is placed at the mouse's screen position minus the form's Left and Top,
            ' with Y raised by a further 50 px.
            contextMenuForColumn1.Show(Me, New Point((MousePosition.X - Me.Left), MousePosition.Y - 50 - Me.Top))

        End If
    End Sub

    ''' <summary>
    ''' Walks the list backwards so removing an item does not shift the indexes still to be checked.
    ''' An empty list is hidden and the layout is redone.
    ''' </summary>
    Private Sub Fjern_Fil(sender As Object, e As EventArgs)

        Dim i As Int32 = 0

        For i = ListViewFiler.Items.Count - 1 To 0 Step -1
            If ListViewFiler.Items(i).Selected = True Then
                ListViewFiler.Items(i).Remove()
            End If
        Next i
        If ListViewFiler.Items.Count = 0 Then
            ListViewFiler.Visible = False
        End If

        me_resize()

    End Sub

    ''' <summary>
    ''' Opens the focused attachment's path through the shell. Failures, such as no focused item or
    ''' no program for the file type, are ignored.
    ''' </summary>
    Private Sub Aaben_fil(sender As Object, e As EventArgs) Handles ListViewFiler.DoubleClick

        Cursor = Cursors.WaitCursor
        Try

            Process.Start(ListViewFiler.Items(ListViewFiler.FocusedItem.Index).Tag)

        Catch ex As Exception

        End Try
        Cursor = Cursors.Default

    End Sub


#End Region
#Region "Adresse opslag"
    ''' <summary>
    ''' The To or Cc box the suggestion popup was last built for. Choosing a suggestion writes into
    ''' this box.
    ''' </summary>
    Private tekstbox As New TextBox
    ''' <summary>
    ''' Number of valid entries in Navne_Send. Only indexes below this are searched.
    ''' </summary>
    Private Navne_Send_Antal As Int32
    ''' <summary>
    ''' Known names offered as suggestions, with room for 401 entries.
    ''' </summary>
    Private Navne_Send(400) As String
    ''' <summary>
    ''' Rebuilds the suggestion popup on each edit of To or Cc. Row 0 is always a blank row, and
    ''' each known name whose start matches the fragment after the last ";" (ignoring case) is added
    ''' below it.
    ''' </summary>
    Private Sub Til_box_TextChanged(sender As Object, e As EventArgs) Handles CC_box.TextChanged, Til_box.TextChanged

        ListView2.Items.Clear()

        ' The blank row is the place Up arrow returns from. It also means a count above 1
        ' indicates at least one real match.
        ListView2.Items.Add("")
        tekstbox = sender
        Try
            Dim i As Int32
            Dim bogstav As String

            Dim pos As Int32
            For i = 0 To Navne_Send_Antal - 1
                bogstav = Navne_Send(i)

                pos = sender.Text.LastIndexOf(";") + 1

                ' An empty box, or one ending in ";", has no fragment. The scan stops, and the
                ' popup is hidden further down.
                If pos = sender.Text.Length Then Exit For

                If String.Compare(Microsoft.VisualBasic.Left(bogstav, sender.Text.Length - pos), sender.Text.Substring(pos, sender.Text.Length - pos), True) = 0 Then
                    ListView2.Items.Add(Navne_Send(i))
                End If


            Next

            ' The popup starts at the measured width of the box text, less 15 px. It is kept
            ' inside the form and not left of the box.
            If ListView2.Items.Count > 1 Then
                ListView2.Items(0).Selected = True
                Dim font As Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                Dim stringSize = New SizeF()

                Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                    stringSize = g.MeasureString(sender.Text, font)
                End Using
                font.Dispose()
                ListView2.Left = (sender.Left + stringSize.Width) - 15
                If ListView2.Left + ListView2.Width > Me.Width Then
                    ListView2.Left = Me.Width - ListView2.Width
                End If

                If ListView2.Left < sender.Left Then
                    ListView2.Left = sender.Left
                End If
                ListView2.Visible = True
                Panel1.Visible = True
                ' Height is 14 px per row plus two spare rows, capped at 160. For example, 3
                ' matches give 4 rows and 84 px.
                Dim x As Int32 = (ListView2.Items.Count + 2) * 14
                If x > 160 Then x = 160
                ListView2.Height = x
                ListView2.Top = sender.top - 15
                Panel1.Top = ListView2.Top
                Panel1.Left = ListView2.Left
                ListView2.BringToFront()
                Panel1.BringToFront()
                ' The active box is brought above the popup so typing stays visible.
                Til_box.BringToFront()
                If sender.name = "CC_box" Then
                    CC_box.BringToFront()
                End If

            Else
                ListView2.Visible = False
                Panel1.Visible = False
            End If

            ' Selects and scrolls to the first suggestion that matches the fragment.
            For i = 1 To ListView2.Items.Count - 1
                bogstav = ListView2.Items(i).Text
                pos = sender.Text.LastIndexOf(";") + 1
                If pos = sender.Text.Length Then Exit For
                If String.Compare(bogstav.Substring(0, sender.Text.Length - pos), sender.Text.Substring(pos, sender.Text.Length - pos), True) = 0 Then
                    ListView2.Items(i).Selected = True
                    ListView2.Items(i).EnsureVisible()
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Seeds the suggestion list with one entry and sets the popup to a single details column.
    ''' HideSelection False keeps the highlight visible while focus stays in the text box.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tekstbox.Name = ""
        Navne_Send(0) = "xxx <xxx@xx.dk>"
        Navne_Send_Antal = 1

        With ListView2
            .Columns.Add("Abadaba", 270)
            .View = View.Details
            .HideSelection = False
        End With

    End Sub

    ''' <summary>
    ''' The popup is hidden when focus moves to a box other than the one it was built for.
    ''' </summary>
    Public Sub textbox_focus(sender As Object, e As EventArgs) Handles CC_box.GotFocus, Til_box.GotFocus
        If sender.name <> tekstbox.Name Then
            ListView2.Visible = False
            Panel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Down arrow moves focus into the popup on the first real suggestion, skipping the blank row
    ''' 0.
    ''' </summary>
    Public Sub KeyPress(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Til_box.KeyUp, CC_box.KeyUp
        If e.KeyCode = Keys.Down Then
            If ListView2.Items.Count > 1 Then
                ListView2.Items(1).Selected = True
                ListView2.Items(1).Focused = True
                ListView2.Select()
            End If
        End If
    End Sub

    Public Sub listview2_KeyPress(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListView2.KeyUp
        If e.KeyCode = Keys.Enter Then
            Dim i As Int32 = 0
            For i = 0 To ListView2.Items.Count - 1
                If ListView2.Items(i).Selected = True Then
                    Dim length As Int32 = tekstbox.Text.Length - tekstbox.Text.LastIndexOf(";") - 1
                    If length < 0 Then length = 0
                    tekstbox.Text = tekstbox.Text.Substring(0, tekstbox.Text.Length - length) & ListView2.Items(i).Text & ";"
                    tekstbox.Select()
                    SendKeys.Send("{END}")
                    Exit For
                End If
            Next
        End If
        ' Up arrow on the blank row returns focus to the box with the caret at the end.
        If e.KeyCode = Keys.Up And ListView2.Items(0).Selected = True Then
            tekstbox.Select()
            SendKeys.Send("{END}")
        End If
    End Sub

    ''' <summary>
    ''' A double-click inserts the selected name the same way Enter does.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.DoubleClick
        Dim i As Int32 = 0
        For i = 0 To ListView2.Items.Count - 1
            If ListView2.Items(i).Selected = True Then
                Dim length As Int32 = tekstbox.Text.Length - tekstbox.Text.LastIndexOf(";") - 1
                If length < 0 Then length = 0
                tekstbox.Text = tekstbox.Text.Substring(0, tekstbox.Text.Length - length) & ListView2.Items(i).Text & ";"
                tekstbox.Select()
                SendKeys.Send("{END}")
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The popup is hidden when the subject or body gets focus.
    ''' </summary>
    Private Sub Emne_TextChanged(sender As Object, e As EventArgs) Handles Emne.GotFocus, rtf1.GotFocus
        ListView2.Visible = False
        Panel1.Visible = False
    End Sub


#End Region

End Class
