' Partial code of the news window. It opens and fills the post editor for a new post, a reply, an
' edit or an addition, and handles the window closing and a return to the login form. It also
' closes other open forms by name and rewrites clipboard text before it is pasted into the editor.
' The editor reads post and room rows through SQL_con and fills either a 4×4 grid of checkboxes or
' a department list, depending on the shared ShowPlansWhenSendingNews flag. The record to edit or
' extend is taken from the selected EmailDGV row and held in retteid1.
Imports System.Threading
Imports Renci.SshNet
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports Independentsoft.Exchange
Imports EasyByte
Imports Independentsoft.Webdav.Exchange
Imports System.ServiceModel.Security
Imports System.Data
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports System.Web.HttpUtility
Imports NORNETIX.ParameterGrouddata
Imports NORNETIX.CryptoImage_ALVOVIA

Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    Public Shared navne(,) As String
    ''' <summary>
    ''' Selects how a post's audience is shown in the editor. When False, the a1b1 to a4b4 checkbox
    ''' grid is used; when True, the CheckedListBoxAfdelinger department list is used.
    ''' </summary>
    Public Shared ShowPlansWhenSendingNews As Boolean

    ''' <summary>
    ''' Timer that is switched off in Nyheder_FormClosing so it cannot fire while the window is
    ''' being torn down.
    ''' </summary>
    Public WithEvents Beskedlas As System.Windows.Forms.Timer
    Private WithEvents boldToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents italicToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents underlineToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignLeftToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignCenterToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents alignRightToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Tray icon whose Icon is cleared when the form closes.
    ''' </summary>
    Public WithEvents Sysbakke As System.Windows.Forms.NotifyIcon

    ''' <summary>
    ''' This resets every field, then fills them for a new post, an edit, a reply or an addition.
    ''' Which of these applies depends on the button or menu item clicked (sender).
    ''' </summary>
    Private Sub synligskriv_Click(sender As Object, e As EventArgs) Handles NytIndlægToolStripMenuItem.Click, Skriv.Click, RetteIndlægToolStripMenuItem.Click, TilføjeIndlægToolStripMenuItem.Click, Skrivtilfoj.Click
        EmailTop.Visible = False
        Email_nyhed_resize()
        SvarbeskedPanel.Visible = False

        ' The formatting toggles are only unchecked here; their handlers do not run, so only the
        ' button state is reset.
        alignLeftToolStripButton.Checked = False
        alignCenterToolStripButton.Checked = False
        alignRightToolStripButton.Checked = False
        boldToolStripButton.Checked = False
        italicToolStripButton.Checked = False
        underlineToolStripButton.Checked = False

        ' Bullets are turned off through PerformClick rather than by setting Checked, so the
        ' button's own Click handler runs and the bullet formatting is undone along with the
        ' button state.
        If bulletsToolStripButton.Checked = True Then
            bulletsToolStripButton.PerformClick()
        End If

        ' Places Back_Panel 2 pixels above and left of the Skriv button, so it sits just outside
        ' that button's corner.
        Back_Panel.Location = New Point(Skriv.Left - 2, Skriv.Top - 2)
        DateTimePicker2.Value = Date.Now
        Emailcontainer.Visible = False
        Last.Visible = False
        GroupPanelsog.Visible = False
        Last.Visible = True
        Foretruknebox.Visible = True
        Mailpanel1.Visible = False
        Tilfojelse.Text = "Tilføjelse"
        Tilfojelse.Visible = False
        Overskrift.Text = ""
        rtf1.Text = ""

        RumBox.Text = ""
        SendSom.Checked = False
        opdatere.Enabled = True

        a1b1.Checked = False
        a1b2.Checked = False
        a1b3.Checked = False
        a1b4.Checked = False

        a2b1.Checked = False
        a2b2.Checked = False
        a2b3.Checked = False
        a2b4.Checked = False

        a3b1.Checked = False
        a3b2.Checked = False
        a3b3.Checked = False
        a3b4.Checked = False

        a4b1.Checked = False
        a4b2.Checked = False
        a4b3.Checked = False
        a4b4.Checked = False

        ' All sixteen grid boxes are unchecked, disabled and hidden. The loop further down makes
        ' only the configured ones visible again, and they stay disabled in this method.
        a1b1.Enabled = False
        a1b2.Enabled = False
        a1b3.Enabled = False
        a1b4.Enabled = False

        a2b1.Enabled = False
        a2b2.Enabled = False
        a2b3.Enabled = False
        a2b4.Enabled = False

        a3b1.Enabled = False
        a3b2.Enabled = False
        a3b3.Enabled = False
        a3b4.Enabled = False

        a4b1.Enabled = False
        a4b2.Enabled = False
        a4b3.Enabled = False
        a4b4.Enabled = False

        a1b1.Visible = False
        a1b2.Visible = False
        a1b3.Visible = False
        a1b4.Visible = False

        a2b1.Visible = False
        a2b2.Visible = False
        a2b3.Visible = False
        a2b4.Visible = False

        a3b1.Visible = False
        a3b2.Visible = False
        a3b3.Visible = False
        a3b4.Visible = False

        a4b1.Visible = False
        a4b2.Visible = False
        a4b3.Visible = False
        a4b4.Visible = False

        Afd1.Enabled = False
        Afd2.Enabled = False
        Afd3.Enabled = False
        Afd4.Enabled = False

        Afd1.Checked = False
        Afd2.Checked = False
        Afd3.Checked = False
        Afd4.Checked = False

        For i = 0 To CheckedListBoxAfdelinger.Items.Count - 1
            CheckedListBoxAfdelinger.SetItemChecked(i, False)
        Next
        ' Rette being focused and the three edit and add senders all need the id of the selected
        ' post. For a plain new post the preview and file list are cleared instead, which is also
        ' what lets the add check near the end tell whether a post is on display.
        If Rette.Focused OrElse sender Is RetteIndlægToolStripMenuItem OrElse sender Is Skrivtilfoj OrElse sender Is TilføjeIndlægToolStripMenuItem Then
            Try
                ' With no current row, or an Id1 that is not numeric, the exception is swallowed
                ' and retteid1 keeps whatever value it already had.
                retteid1 = CInt(EmailDGV.CurrentRow.Cells("Id1").Value.ToString)
            Catch ex As Exception
            End Try
        Else
            WebBrowser1.DocumentText = ""
            ListViewFiler.Items.Clear()

        End If
        InfoNyhed.Visible = False
        Rette.Visible = False
        Tilfojknap = ""
        GroupPanelskriv.Visible = True
        Filtextbox.Text = ""
        DGVFiler.Rows.Clear()
        Skrivalleknap.PerformClick()
        SkrivNyhederPanel.Visible = True
        ShowAsPopup.Checked = False
        Labeloverskrift.Visible = True
        Overskrift.Visible = True
        rtf1.Visible = True

        ' Each row of ParameterGrouddata.navne gives a grid position in columns 3 and 4. For
        ' example, a row holding "2" and "3" builds "a2b3" and shows that box. Values outside 1 to
        ' 4 match no box, and rows that repeat a position have no further effect.
        If ShowPlansWhenSendingNews = False Then

            For i = 0 To ParameterGrouddata.maxnavne - 1
                Dim navn As String = "a" + ParameterGrouddata.navne(i, 3) + "b" + ParameterGrouddata.navne(i, 4)

                If navn = "a1b1" Then
                    a1b1.Visible = True
                End If
                If navn = "a1b2" Then
                    a1b2.Visible = True
                End If
                If navn = "a1b3" Then
                    a1b3.Visible = True
                End If
                If navn = "a1b4" Then
                    a1b4.Visible = True
                End If
                If navn = "a2b1" Then
                    a2b1.Visible = True
                End If
                If navn = "a2b2" Then
                    a2b2.Visible = True
                End If
                If navn = "a2b3" Then
                    a2b3.Visible = True
                End If
                If navn = "a2b4" Then
                    a2b4.Visible = True
                End If
                If navn = "a3b1" Then
                    a3b1.Visible = True
                End If
                If navn = "a3b2" Then
                    a3b2.Visible = True
                End If
                If navn = "a3b3" Then
                    a3b3.Visible = True
                End If
                If navn = "a3b4" Then
                    a3b4.Visible = True
                End If
                If navn = "a4b1" Then
                    a4b1.Visible = True
                End If
                If navn = "a4b2" Then
                    a4b2.Visible = True
                End If
                If navn = "a4b3" Then
                    a4b3.Visible = True
                End If
                If navn = "a4b4" Then
                    a4b4.Visible = True
                End If
            Next
        End If

        ' New posts cannot expire before today. For edits the minimum is lowered to 1900 further
        ' down, so an older stored expiry can be assigned, because DateTimePicker throws when
        ' Value is set below MinDate.
        DateTimePicker2.MinDate = Date.Today
        TextBox3.Text = "Skriv"
        ' Unlike the id lookup above, Skrivtilfoj is not in this test, so for that button the
        ' editor opens empty. Only the edit and add menu items, or Rette having focus, load the
        ' stored post.
        If Rette.Focused OrElse sender Is RetteIndlægToolStripMenuItem OrElse sender Is TilføjeIndlægToolStripMenuItem Then
            DateTimePicker2.MinDate = CDate("01-01-1900")
            Tilfojelse.Visible = True
            InfoNyhed.Visible = False
            Rette.Visible = False
            Dim ds As New DataSet
            ' retteid1 is an integer and Lokalnogle has its apostrophes doubled, so neither value
            ' can end the SQL string literal early. The caller's class and method names are built
            ' by reflection and passed to SQL_con along with the query.
            ds = SQL_con("select TOP 1 * from Nyheder where Id1 = " + CStr(retteid1) + " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
            If sender Is RetteIndlægToolStripMenuItem Then
                Tilfojelse.Text = "Rette i indlæg"
                Overskrift.Text = ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString
                ' Stored HTML holds the placeholder ##Folder##. It is replaced with a local folder
                ' path ending in \Upload\InsideHTML\<id>, so that files referenced by the post
                ' resolve to the folder kept for this post id.
                HTML_TO_RTF((ds.Tables("Nyheder").Rows(0).Item("Nyheder").ToString.Replace("##Folder##", DatoHelper.DrevC("n") + "\Nornetix\HOStemp\TempFiler" & "\Upload\InsideHTML\" + CStr(retteid1))), rtf1, "", "", "", "", "", False, False, True)
                Vedhaft_filer.Udfyld_vedhaftet_fil_DGVfiler(retteid1)
                If ds.Tables("Nyheder").Rows(0).Item("Hoj_prioitet").ToString = "1" Then
                    Hoj_prioitet.Checked = True
                Else
                    Hoj_prioitet.Checked = False

                End If
            Else
                ' InStr returns 0 when "SV:" appears nowhere in the headline, so the reply prefix
                ' is added only once. A headline that contains "SV:" anywhere, not only at the
                ' start, is left unchanged.
                If (InStr(ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString, "SV:")) = 0 Then
                    Overskrift.Text = "SV: " + ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString
                Else
                    Overskrift.Text = ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString
                End If
                HTML_TO_RTF("", rtf1, "", "", "", "", "", False, True, True)
            End If
            Dim dsRum As New DataSet
            ' The room is looked up by the post's Rumnr. When no row matches, the box shows "Vælg"
            ' so the user has to choose a room again.
            dsRum = SQL_con("select TOP 1 * from Rum where Id1 = '" & Replace(ds.Tables("Nyheder").Rows(0).Item("Rumnr").ToString, "'", "''") & "' and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "'", "Rum", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
            If dsRum.Tables("Rum").Rows.Count > 0 Then
                RumBox.Text = dsRum.Tables("Rum").Rows(0).Item("Rum").ToString
            Else
                RumBox.Text = "Vælg"
            End If
            ' Udlober is read as a string whose digits run year, month, day (yyyyMMdd). Substrings
            ' (6,2), (4,2) and (0,4) rearrange it into dd-MM-yyyy, and that text is converted to a
            ' Date on assignment.
            DateTimePicker2.Value = ds.Tables("Nyheder").Rows(0).Item("Udlober").ToString.Substring(6, 2) + "-" + ds.Tables("Nyheder").Rows(0).Item("Udlober").ToString.Substring(4, 2) + "-" + ds.Tables("Nyheder").Rows(0).Item("Udlober").ToString.Substring(0, 4)

            If ShowPlansWhenSendingNews = False Then
                ' Vis lists audience tokens such as "23-", each meaning row 2, column 3 of the
                ' grid. Every token found checks the matching box.
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "11-") <> 0 Then
                    a1b1.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "12-") <> 0 Then
                    a1b2.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "13-") <> 0 Then
                    a1b3.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "14-") <> 0 Then
                    a1b4.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "21-") <> 0 Then
                    a2b1.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "22-") <> 0 Then
                    a2b2.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "23-") <> 0 Then
                    a2b3.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "24-") <> 0 Then
                    a2b4.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "31-") <> 0 Then
                    a3b1.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "32-") <> 0 Then
                    a3b2.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "33-") <> 0 Then
                    a3b3.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "34-") <> 0 Then
                    a3b4.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "41-") <> 0 Then
                    a4b1.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "42-") <> 0 Then
                    a4b2.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "43-") <> 0 Then
                    a4b3.Checked = True
                End If
                If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "44-") <> 0 Then
                    a4b4.Checked = True
                End If
            Else

                Dim Defaultselect As Integer

                ' Each item is selected in turn so that SelectedValue refers to it. The item is
                ' then checked if Vis contains "-P<value>-". Afterwards the first item is selected
                ' again.
                Do While Defaultselect < CheckedListBoxAfdelinger.Items.Count
                    CheckedListBoxAfdelinger.SetSelected(Defaultselect, True)
                    If InStr(ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, "-P" & CheckedListBoxAfdelinger.SelectedValue & "-") > 0 Then ' eksempelvis -P1-
                        CheckedListBoxAfdelinger.SetItemChecked(Defaultselect, True)
                    Else
                        CheckedListBoxAfdelinger.SetItemChecked(Defaultselect, False)
                    End If
                    Defaultselect = Defaultselect + 1


                Loop
                CheckedListBoxAfdelinger.SetSelected(0, True)
            End If

            If ds.Tables("Nyheder").Rows(0).Item("GivBesked").ToString = "Checked" Then
                Besked_Udløb.Checked = True
            Else
                Besked_Udløb.Checked = False
            End If
            If ds.Tables("Nyheder").Rows(0).Item("GivBesked").ToString = "Checked" Then
                Besked_Udløb.Checked = True
            Else
                Besked_Udløb.Checked = False
            End If
            ' The popup flag is kept when editing but always cleared when adding to a post,
            ' because the addition is checked against TilføjeIndlægToolStripMenuItem.
            If ds.Tables("Nyheder").Rows(0).Item("ShowAsPopup").ToString = "True" AndAlso sender IsNot TilføjeIndlægToolStripMenuItem _
                Then
                ShowAsPopup.Checked = True
            Else
                ShowAsPopup.Checked = False
            End If
            ' Any non-empty Afsender on the stored post turns on the send-as option.
            If ds.Tables("Nyheder").Rows(0).Item("Afsender").ToString <> "" Then
                SendSom.Checked = True
            Else
                SendSom.Checked = False
            End If
        Else

            HTML_TO_RTF("", rtf1, "", "", "", "", "", False, True, True)


        End If

        ' An addition needs a post on display in WebBrowser1. Add senders skip the clear at the
        ' top, so an existing preview survives to this check. Without one, Tilfojknap stays empty
        ' and LasEgenKnap is clicked instead.
        If sender Is Skrivtilfoj OrElse sender Is TilføjeIndlægToolStripMenuItem Then
            Tilfojelse.Visible = True

            If WebBrowser1.DocumentText <> Nothing Then
                Tilfojknap = "ja"
                MsgBox("Du er ved at lave en tilføjelse til det viste indlæg!")
            Else
                Tilfojknap = ""
                MsgBox("Du skal vælge et indlæg, for at lave en tilføjelse!")
                LasEgenKnap.PerformClick()
            End If
        End If
        ' While the editor is open, the edit menu item is disabled.
        RetteIndlægToolStripMenuItem.Enabled = False

    End Sub

    Private Sub Logud_Click() Handles Logud.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Timers are stopped first so their handlers cannot run against the grid disposed a few lines
    ''' later.
    ''' </summary>
    Private Sub Nyheder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        LoginMetodeAD = ""
        Beskedlas.Enabled = False
        Update_Egne_Nyheder.Enabled = False
        'En log hvis man logger selv ud!!!
        FullLog("", "", "Logout OK", "")
        EmailDGV.Dispose()
        ShowLayoutHelper.CleanFolderDoc()

        ' The login form is brought back only when the user closed this window. When it is shown,
        ' its TimerUserNothing is started as well. A login form that is already created is not
        ' shown a second time.
        If e.CloseReason = CloseReason.UserClosing Then
            If Loginform.Created = False Then
                Loginform.Show()
                Loginform.TimerUserNothing.Enabled = True
            End If
        End If
        ' A NotifyIcon without an icon is not displayed, so clearing it removes the tray entry
        ' when the window closes.
        Sysbakke.Icon = Nothing
    End Sub

    ''' <summary>
    ''' Closes the first open form whose Name matches, then blocks the calling thread while it
    ''' waits. The wait is 500 ms, followed by 11 passes that each sleep 500 ms for every form of
    ''' that name still listed. For example, one matching form that stays open costs 500 + 11 × 500
    ''' = 6000 ms.
    ''' </summary>
    Public Sub Close_form(form As System.Windows.Forms.Form)
        Dim i As Integer
        ' The loop counts downward so that a form leaving OpenForms does not shift the indexes
        ' still to be visited.
        For i = My.Application.OpenForms.Count - 1 To 0 Step -1
            If My.Application.OpenForms.Item(i).Name = form.Name Then
                My.Application.OpenForms.Item(i).Close()
                Thread.Sleep(500)
                Dim tel As Integer = 0
                Dim ii As Integer
                Do
                    ' OpenForms can change while it is being scanned, so an exception only ends
                    ' that pass. The loop itself always runs its 11 passes.
                    Try
                        For ii = My.Application.OpenForms.Count - 1 To 0 Step -1
                            If My.Application.OpenForms.Item(ii).Name = form.Name Then
                                Thread.Sleep(500)
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    tel = tel + 1
                Loop Until (tel > 10)
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Runs on every mouse press in rtf1, so the clipboard text is already rewritten before a paste
    ''' in the editor.
    ''' </summary>
    Private Sub Ved_Paste(sender As Object, e As EventArgs) Handles rtf1.MouseDown
        Try
            My.Computer.Clipboard.GetText()
            ' Characters 147 and 148 become Chr(34) and 145 becomes Chr(39). When the clipboard
            ' holds no text, GetText returns an empty string and SetText throws on it. The catch
            ' swallows that, leaving the clipboard unchanged.
            My.Computer.Clipboard.SetText((My.Computer.Clipboard.GetText.Replace(Chr(147), Chr(34))).Replace(Chr(148), Chr(34)).Replace(Chr(145), Chr(39)))
        Catch ex As Exception

        End Try
    End Sub


End Class
