''' <summary>
''' Lets the user choose weekdays, page orientation and a text size for a printed plan, and hands
''' the choices to PrintOptions_new and PrintDGV_new. Each day checkbox writes a 0/1 flag the moment
''' it changes, including changes made by code during load. On load the saved "PrintPlan" string
''' sets the checkboxes, orientation and size. Only OK copies orientation and size and closes, so a
''' form closed another way leaves the day flags as last toggled and Fontstr at 0.
''' </summary>
Public Class Printplan_new

    ''' <summary>
    ''' The flag tracks the box on every change, so the load routine's own Checked assignments pass
    ''' through here too; the other six day handlers follow the same pattern.
    ''' </summary>
    Private Sub Mandag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mandag.CheckedChanged
        If Mandag.Checked = True Then
            PrintOptions_new.mandag = 1
        Else
            PrintOptions_new.mandag = 0
        End If
    End Sub

    Private Sub Tirsdag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tirsdag.CheckedChanged
        If Tirsdag.Checked = True Then
            PrintOptions_new.tirsdag = 1
        Else
            PrintOptions_new.tirsdag = 0
        End If
    End Sub

    Private Sub Onsdag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Onsdag.CheckedChanged
        If Onsdag.Checked = True Then
            PrintOptions_new.onsdag = 1
        Else
            PrintOptions_new.onsdag = 0
        End If
    End Sub

    Private Sub Torsdag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Torsdag.CheckedChanged
        If Torsdag.Checked = True Then
            PrintOptions_new.torsdag = 1
        Else
            PrintOptions_new.torsdag = 0
        End If
    End Sub

    Private Sub Fredag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fredag.CheckedChanged
        If Fredag.Checked = True Then
            PrintOptions_new.fredag = 1
        Else
            PrintOptions_new.fredag = 0
        End If
    End Sub

    Private Sub Lørdag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lørdag.CheckedChanged
        If Lørdag.Checked = True Then
            PrintOptions_new.lørdag = 1
        Else
            PrintOptions_new.lørdag = 0
        End If
    End Sub

    Private Sub Søndag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Søndag.CheckedChanged
        If Søndag.Checked = True Then
            PrintOptions_new.søndag = 1
        Else
            PrintOptions_new.søndag = 0
        End If
    End Sub

    ''' <summary>
    ''' Portrait becomes False whenever the Portrait option is not checked, whether or not Landscape
    ''' is.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Portrait.Checked Then
            PrintDGV_new.Portrait = True
        Else
            PrintDGV_new.Portrait = False
        End If
        ' Fontstr is written only here after load zeroed it, so it is non-zero only once OK is
        ' pressed.
        PrintOptions_new.Fontstr = Tekststr.Value
        Close()
    End Sub

    Private Sub Landscape_CheckedChanged(sender As Object, e As EventArgs) Handles Landscape.CheckedChanged

    End Sub

    Private Sub Portrait_CheckedChanged(sender As Object, e As EventArgs) Handles Portrait.CheckedChanged

    End Sub

    Private Sub Printplan_new_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Reset first, so a failed read below still leaves size at 0.
        PrintOptions_new.Fontstr = 0
        ' Any exception from here on is swallowed by the empty Catch, leaving the controls as far
        ' as the steps had got.
        Try
            Dim printstrname As String = Write_to_file_txt.Get_value_from_txt("PrintPlan").ToString()

            ' Clearing fires CheckedChanged only on boxes that were checked (Mandag to Fredag by
            ' design), which resets their PrintOptions_new flags before the saved days are
            ' applied; the flags of Lørdag and Søndag are cleared here.
            Mandag.Checked = False
            Tirsdag.Checked = False
            Onsdag.Checked = False
            Torsdag.Checked = False
            Fredag.Checked = False
            Lørdag.Checked = False
            Søndag.Checked = False
            PrintOptions_new.lørdag = 0
            PrintOptions_new.søndag = 0

            ' Matches are substrings anywhere in the text; "man,fre:12" checks only Mandag and
            ' Fredag.
            If InStr(printstrname, "man") > 0 Then Mandag.Checked = True
            If InStr(printstrname, "tir") > 0 Then Tirsdag.Checked = True
            If InStr(printstrname, "ons") > 0 Then Onsdag.Checked = True
            If InStr(printstrname, "tors") > 0 Then Torsdag.Checked = True
            If InStr(printstrname, "fre") > 0 Then Fredag.Checked = True
            If InStr(printstrname, "lor") > 0 Then Lørdag.Checked = True
            If InStr(printstrname, "son") > 0 Then Søndag.Checked = True

            ' If both words occur, Portrait is applied last; if neither occurs, orientation is
            ' left as it was.
            If InStr(printstrname, "Landscape") > 0 Then Landscape.Checked = True
            If InStr(printstrname, "Portrait") > 0 Then Portrait.Checked = True

            If printstrname <> "" Then
                ' InStr gives the 1-based position of ":", and Mid from the next position takes
                ' the two characters after the colon. For example, "man,fre:12" has ":" at 8,
                ' giving "12". With no colon this takes the first two characters.
                Dim newstr = Mid(printstrname, InStr(printstrname, ":") + 1, 2)
                ' Only numbers above 7 are applied; "12" passes (12 > 7), while "05" leaves the
                ' size control unchanged.
                If (IsNumeric(newstr) AndAlso CDbl(newstr) > 7) Then
                    Tekststr.Value = newstr.Replace(",", "")
                End If
            End If

        Catch

        End Try
    End Sub
End Class
