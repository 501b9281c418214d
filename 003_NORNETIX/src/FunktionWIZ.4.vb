' Holds part of the form's control fields and the close handler, which uses GB2's enabled state
' and AdminId1 to decide whether to offer saving or to confirm discarding before the form closes.
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    Public WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents TabPage10 As System.Windows.Forms.TabPage
    Public WithEvents AutofordelingBox As System.Windows.Forms.GroupBox
    Public WithEvents TabPage13 As System.Windows.Forms.TabPage
    Public WithEvents TabPage14 As System.Windows.Forms.TabPage
    Public WithEvents DoNotAutoFordel As System.Windows.Forms.CheckBox
    Public WithEvents ComboBoxDates As System.Windows.Forms.ComboBox
    Public WithEvents Label75 As System.Windows.Forms.Label

    ''' <summary>
    ''' When GB2 is disabled, neither branch runs and the form closes with no prompt.
    ''' </summary>
    Private Sub FunktionWIZ_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If GB2.Enabled = True And AdminId1 <> 0 Then
            Dim msg1 = "Du er ved at lukke - Vil du gemme?"
            Dim title1 = "Gem?"
            If (MessageBox.Show(Me, msg1, title1, MessageBoxButtons.YesNo) = DialogResult.Yes) Then
                Dim savecheck = Tjek()
                ' Tjek returns an empty string when there is nothing to report; any other text is
                ' shown and the close is cancelled, so nothing is saved.
                If savecheck <> "" Then
                    MsgBox(savecheck)
                    e.Cancel = True
                    Return
                End If
                ' After gem_Click the close goes on, because e.Cancel stays False.
                gem_Click()
                Return
            End If
        End If

        ' Answering No to the save prompt above falls through to here, but AdminId1 is nonzero
        ' there, so the form closes without saving.
        If GB2.Enabled = True And AdminId1 = 0 Then

            Dim msg = "Vil du lukke uden at gemme?"
            Dim title = "Lukke?"
            If (MessageBox.Show(Me, msg, title, MessageBoxButtons.YesNo) = DialogResult.No) Then
                e.Cancel = True
            End If
        End If
    End Sub


End Class
