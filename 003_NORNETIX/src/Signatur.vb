' Provides a rich-text editor form for a user's signature: it fills font and size pickers, lets
' toolbar buttons change the font, style, colour, alignment and bullets of the current selection,
' and stores the result as HTML on a database row. UpdateTextInfo mirrors the caret's formatting
' back into the toolbar whenever the selection changes or an edit button runs. It clears
' changeFont while doing so, so that the combobox events it raises do not write fonts back into
' the text. Style buttons go through ChangeControlFont, which edits a copy of the selection in
' rtfHidden.
Imports System.Data.SqlClient
Imports NORNETIX.ParameterGrouddata
Public Class Signatur
    ''' <summary>
    ''' lastFontFamily and lastFontSize hold the font that a new family or size choice is combined
    ''' with, so picking only a size keeps the last family and the reverse.
    ''' </summary>
    Dim lastFontFamily As String = "Verdana" ' Default font family
    Dim lastFontSize As Single = 11         ' Default font size
    ''' <summary>
    ''' Set False only inside UpdateTextInfo, so every handler that checks it ignores the events
    ''' caused by syncing the toolbar.
    ''' </summary>
    Dim changeFont As Boolean = True        ' When false, the font selection won't implement throughout the body of text. See below.
    ''' <summary>
    ''' Only the empty-selection branch of ChangeControlFont uses these.
    ''' </summary>
    Dim oldFont, newFont As Font

    Private Sub Signatur_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Font names come from the installed families, so the list depends on the machine.
        For i = 0 To FontFamily.Families.GetLength(0) - 1 ' Grab all the fonts for the user and add it to the combobox
            cmbfont.Items.Add(FontFamily.Families(i).Name)
        Next
        ' Sizes are whole points from 6 to 150, 145 entries, stored as Integer items;
        ' UpdateTextInfo selects them by an Integer value.
        For i = 6 To 150
            cmbsize.Items.Add(i)
        Next
        cmbsize.SelectedText = "11"
        ' Runs after the pickers are filled, with rtf1 as the target control.
        Module2.HTML_TO_RTF("", rtf1, "", "", "", "", "", False, True, False)
    End Sub

    Private Sub Gem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gem.Click
        Dim myds As DataSet = New DataSet
        Dim da As SqlDataAdapter
        Dim dr As DataRow
        Dim res() As Object

        ' The query keys the row on Lokalnogle and the logged-on user's Id1, and names the result
        ' table "Signatur". res(0) is the DataSet and res(1) the adapter that SQL_SaveDataset
        ' later needs to write it back.
        res = connect_db.SQL_con("Select TOP 1 * from Bruger_planer where Lnogle = '" & Lokalnogle & "' and UserID = " & Plan_funk.Logon_user.Id1, "Signatur", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")

        myds = res(0)
        da = res(1)

        ' At least one matching row must exist, because Rows(0) throws on an empty table.
        dr = myds.Tables("Signatur").Rows(0)

        ' The signature is stored as HTML built from rtf1, not as RTF.
        dr.Item("Signatur") = Send_besked.ConvertToHTML(rtf1, True, "image")
        Call connect_db.SQL_SaveDataset(myds, da, "Signatur", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Me.Close()

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

        Me.Close()
    End Sub

    '****************************
    '*  TOOLBAR CLICK EVENTS    *
    '****************************

    'Happens when a user clicks on the Font selector combobox
    Private Sub cmbfont_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbfont.SelectedIndexChanged
        If (changeFont = True) Then
            lastFontFamily = Convert.ToString(cmbfont.SelectedItem)
            ' The new family is applied with lastFontSize, and that style is dropped: bold or
            ' italic on the selection is replaced by a regular font.
            rtf1.SelectionFont = New Font(lastFontFamily, lastFontSize)
        End If
        rtf1.Focus()
    End Sub

    'Happens when a user clicks on the Font Size selector combobox
    Private Sub cmbsize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbsize.SelectedIndexChanged
        If (changeFont = True) Then
            ' Items are Integers, so this parse turns, for example, 12 into 12.0.
            lastFontSize = Single.Parse(Convert.ToString(cmbsize.SelectedItem))
            rtf1.SelectionFont = New Font(lastFontFamily, lastFontSize)
        End If
        rtf1.Focus()
    End Sub

    'Happens when a user clicks the Bold toolbarButton
    Private Sub boldToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles boldToolStripButton.Click
        ' The button's Checked state at click time decides between adding and removing the style.
        ' Afterwards it is set again from the font that actually resulted.
        If (changeFont = True) Then
            If (boldToolStripButton.Checked = True) Then
                ChangeControlFont(FontStyle.Bold, True)
            Else
                ChangeControlFont(FontStyle.Bold, False)
            End If
            ' SelectionFont is Nothing when the selection mixes fonts, so reading Bold would
            ' throw; the exception is swallowed and the button keeps its state.
            Try
                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
            Catch ex As Exception

            End Try

        End If
    End Sub

    ' Happens when a user clicks on the Italic toolbarButton
    Private Sub italicToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles italicToolStripButton.Click
        If (changeFont = True) Then
            If (italicToolStripButton.Checked = True) Then
                ChangeControlFont(FontStyle.Italic, True)
            Else
                ChangeControlFont(FontStyle.Italic, False)
            End If
            If rtf1.SelectionFont IsNot Nothing Then
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
            End If
        End If
    End Sub

    'Happens when a user clicks on the Underline toolbarButton
    Private Sub underlineToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles underlineToolStripButton.Click
        If (changeFont = True) Then
            If (underlineToolStripButton.Checked = True) Then
                ChangeControlFont(FontStyle.Underline, True)
            Else
                ChangeControlFont(FontStyle.Underline, False)
            End If
            If rtf1.SelectionFont IsNot Nothing Then
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
            End If
        End If
    End Sub

    'Happens when a user clicks on the Colour ToolbarButton
    Private Sub colourToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colourToolStripButton.Click
        ' The dialog opens on the selection's current colour, and Cancel leaves the text
        ' unchanged.
        dlgRTFDialogsColor.Color = rtf1.SelectionColor
        If dlgRTFDialogsColor.ShowDialog() = DialogResult.OK Then
            rtf1.SelectionColor = dlgRTFDialogsColor.Color
        End If
    End Sub

    'Happens when a user clicks on the Left Align ToolbarButton
    Private Sub alignLeftToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignLeftToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Left
        UpdateTextInfo()
    End Sub

    'Happens when a user clicks on the Center Align ToolbarButton 
    Private Sub alignCenterToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignCenterToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Center
        UpdateTextInfo()
    End Sub

    'Happens when a user clicks on the Right Align ToolbarButton
    Private Sub alignRightToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alignRightToolStripButton.Click
        rtf1.SelectionAlignment = HorizontalAlignment.Right
        UpdateTextInfo()
    End Sub

    'Happens when a user clicks on the Bullet ToolbarButton
    Private Sub bulletsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bulletsToolStripButton.Click
        ' Toggles bullets for the selected paragraphs as a whole.
        If rtf1.SelectionBullet = False Then
            rtf1.SelectionBullet = True
        Else
            rtf1.SelectionBullet = False
        End If
        UpdateTextInfo()
    End Sub

    Private Sub cutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cutToolStripButton.Click ' Cut
        ' Shift+Del, Ctrl+Insert and Shift+Insert are the Windows cut, copy and paste keys, sent
        ' to whichever control has focus.
        SendKeys.Send("+{DEL}")
        UpdateTextInfo()
    End Sub

    Private Sub copyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyToolStripButton.Click 'Copy
        SendKeys.Send("^{INSERT}")
        UpdateTextInfo()
    End Sub

    Private Sub pasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pasteToolStripButton.Click
        SendKeys.Send("+{INSERT}") ' Paste
        UpdateTextInfo()
    End Sub

    Private Sub rtf1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtf1.Enter
        UpdateTextInfo()
    End Sub

    ''' <summary>
    ''' Every caret move or selection change resyncs the toolbar.
    ''' </summary>
    Private Sub rtf1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtf1.SelectionChanged
        UpdateTextInfo()
    End Sub


    '**************************
    '*  C O N T R O L L E R S *
    '**************************

    Private Sub UpdateTextInfo()
        ' Setting SelectedItem on the comboboxes below fires their SelectedIndexChanged handlers;
        ' with the flag False those handlers do not reapply a font.
        changeFont = False
        If (rtf1.SelectionFont IsNot Nothing) Then
            ' Toolbar state is only refreshed when nothing is selected, so it reflects the
            ' formatting at the caret; a non-empty selection leaves the buttons as they were.
            If rtf1.SelectedText = "" Then

                boldToolStripButton.Checked = rtf1.SelectionFont.Bold
                italicToolStripButton.Checked = rtf1.SelectionFont.Italic
                underlineToolStripButton.Checked = rtf1.SelectionFont.Underline
                Select Case (rtf1.SelectionAlignment)
                    Case (HorizontalAlignment.Left)
                        alignLeftToolStripButton.Checked = True
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                    Case (HorizontalAlignment.Center)
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = True
                        alignRightToolStripButton.Checked = False
                    Case (HorizontalAlignment.Right)
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = True
                    ' Justified or other alignments leave all three buttons unchecked.
                    Case Else
                        alignLeftToolStripButton.Checked = False
                        alignCenterToolStripButton.Checked = False
                        alignRightToolStripButton.Checked = False
                End Select
                bulletsToolStripButton.Checked = rtf1.SelectionBullet
                lastFontFamily = rtf1.SelectionFont.Name
                lastFontSize = rtf1.SelectionFont.SizeInPoints
                cmbfont.SelectedItem = lastFontFamily
                ' Convert.ToInt32 rounds to even, so 10.5 pt selects 10 and 11.5 pt selects 12.
                cmbsize.SelectedItem = Convert.ToInt32(lastFontSize)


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
        ' Restored on both paths so later user picks take effect again.
        changeFont = True
    End Sub

    ''' <summary>
    ''' Adds or removes one style bit character by character, so each character keeps its own family
    ''' and size. For example, a selection of 10 pt Arial followed by 14 pt Verdana stays that way
    ''' when made bold, which one SelectionFont assignment would not do.
    ''' </summary>
    Private Sub ChangeControlFont(ByVal style As FontStyle, ByVal add As Boolean)
        ' The selection is copied into rtfHidden, so rtf1 is only changed once, when the edited
        ' copy is written back.
        rtfHidden.Rtf = rtf1.SelectedRtf
        Dim Start As Integer = 0
        Dim Longueur As Integer = rtfHidden.Text.Length
        Dim OldStart As Integer
        Dim OldLongueur As Integer
        Dim currentFont As Font
        Dim newFontStyle As FontStyle
        OldLongueur = rtf1.SelectionLength
        OldStart = rtf1.SelectionStart
        If Longueur > 0 Then
            ' Messing with the font type
            Do Until (Start >= Longueur + 1)
                rtfHidden.Select(Start, 1)
                currentFont = rtfHidden.SelectionFont
                newFontStyle = currentFont.Style
                If add = True Then
                    ' Or adds the bit and And Not clears it. Bold|Italic with Bold removed gives
                    ' Italic, and other bits are kept.
                    newFontStyle = newFontStyle Or style
                Else
                    newFontStyle = newFontStyle And Not style
                End If
                rtfHidden.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
                ' Advances Start by one; the Min result is not used.
                System.Math.Min(System.Threading.Interlocked.Increment(Start), Start - 1)
            Loop
            ' Selecting the whole hidden text makes SelectedRtf return all of the edited copy.
            rtfHidden.Select(0, rtfHidden.Text.Length + 1)
            rtf1.SelectedRtf = rtfHidden.SelectedRtf
            ' Writing SelectedRtf replaces rtf1's selection and drops it, so the original start
            ' and length are selected again.
            rtf1.Select(OldStart, OldLongueur)
        Else
            ' With no selection only the typing font at the caret changes.
            oldFont = rtf1.SelectionFont
            ' Equals compares the whole style, so adding Bold when the font is exactly Bold
            ' removes it instead. For Bold|Italic it stays set, because the Or changes nothing.
            If (oldFont.Style.Equals(style) = False And add = True) Then
                newFont = New Font(oldFont, oldFont.Style Or style)
            Else
                newFont = New Font(oldFont, oldFont.Style And Not style)
            End If
            rtf1.SelectionFont = newFont
        End If
        ' Gives the editor focus back from the toolbar.
        rtf1.Focus()
    End Sub
End Class
