''' <summary>
''' Lets the user choose which weekdays, page orientation and text size a printed plan uses, and
''' stores the choices in shared fields of PrintOptionsread1_new and PrintDGVread1_new. Each weekday
''' checkbox handler copies its box into a 1 or 0 flag as soon as the box changes, including changes
''' made in code. Loading reads the saved "PrintPlan" text and sets the controls from it, so the day
''' flags follow through those handlers. Orientation and text size are stored only when OK is
''' clicked, so closing the form another way keeps the day flags but not those two settings.
''' </summary>
Public Class Printplanread1_new
    ''' <summary>
    ''' Every day handler below follows this pattern: the flag is 1 while the box is checked and 0
    ''' once it is cleared.
    ''' </summary>
    Private Sub Mandag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mandag.CheckedChanged
        If Mandag.Checked = True Then
            PrintOptionsread1_new.mandag = 1
        Else
            PrintOptionsread1_new.mandag = 0
        End If
    End Sub

    Private Sub Tirsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tirsdag.CheckedChanged
        If Tirsdag.Checked = True Then
            PrintOptionsread1_new.tirsdag = 1
        Else
            PrintOptionsread1_new.tirsdag = 0
        End If
    End Sub

    Private Sub Onsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Onsdag.CheckedChanged
        If Onsdag.Checked = True Then
            PrintOptionsread1_new.onsdag = 1
        Else
            PrintOptionsread1_new.onsdag = 0
        End If
    End Sub

    Private Sub Torsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Torsdag.CheckedChanged
        If Torsdag.Checked = True Then
            PrintOptionsread1_new.torsdag = 1
        Else
            PrintOptionsread1_new.torsdag = 0
        End If
    End Sub

    Private Sub Fredag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fredag.CheckedChanged
        If Fredag.Checked = True Then
            PrintOptionsread1_new.fredag = 1
        Else
            PrintOptionsread1_new.fredag = 0
        End If
    End Sub

    Private Sub Lørdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lørdag.CheckedChanged
        If Lørdag.Checked = True Then
            PrintOptionsread1_new.lørdag = 1
        Else
            PrintOptionsread1_new.lørdag = 0
        End If
    End Sub

    Private Sub Søndag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Søndag.CheckedChanged
        If Søndag.Checked = True Then
            PrintOptionsread1_new.søndag = 1
        Else
            PrintOptionsread1_new.søndag = 0
        End If
    End Sub

    ''' <summary>
    ''' Portrait becomes False whenever the Portrait control is not checked, whichever other
    ''' orientation control is set.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Portrait.Checked = True Then
            PrintDGVread1_new.Portrait = True
        Else
            PrintDGVread1_new.Portrait = False
        End If
        ' The text size control's value is stored as a whole number.
        PrintOptionsread1_new.Fontstr = Convert.ToInt32(Tekststr.Value)
        Me.Close()
    End Sub

    Private Sub Printplanread1_new_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim print As String
        ' Any failure while reading or applying the saved text is swallowed, and the controls keep
        ' whatever was set before the failure.
        Try
            ' The value saved under the "PrintPlan" key is searched below for substrings.
            print = Write_to_file_txt.Get_value_from_txt("PrintPlan")

            ' Clearing first leaves checked only the days named in the saved text; each change
            ' fires its handler, updating the flags. Lørdag and Søndag start unchecked, so their
            ' flags are cleared here.
            Mandag.Checked = False
            Tirsdag.Checked = False
            Onsdag.Checked = False
            Torsdag.Checked = False
            Fredag.Checked = False
            Lørdag.Checked = False
            Søndag.Checked = False
            PrintOptionsread1_new.lørdag = 0
            PrintOptionsread1_new.søndag = 0

            ' InStr returns a 1-based position, or 0 when the fragment is absent, so each test
            ' only asks whether the fragment appears anywhere. For example, "man,fre:10" checks
            ' Mandag and Fredag and leaves the other days cleared.
            If InStr(print, "man") > 0 Then Mandag.Checked = True
            If InStr(print, "tir") > 0 Then Tirsdag.Checked = True
            If InStr(print, "ons") > 0 Then Onsdag.Checked = True
            If InStr(print, "tors") > 0 Then Torsdag.Checked = True
            If InStr(print, "fre") > 0 Then Fredag.Checked = True
            If InStr(print, "lor") > 0 Then Lørdag.Checked = True
            If InStr(print, "son") > 0 Then Søndag.Checked = True
            ' If neither orientation word is present, the orientation controls keep their initial
            ' state.
            If InStr(print, "Landscape") > 0 Then Landscape.Checked = True
            If InStr(print, "Portrait") > 0 Then Portrait.Checked = True

            Try
                ' If print is Nothing, Length throws and the inner handler catches it, so the text
                ' size stays unchanged.
                If print.Length > 0 Then
                    ' Mid is 1-based, so this reads the two characters after the colon:
                    ' "man,tir:12" gives 8, reading "12" from 9. Without a colon it reads the
                    ' first two.
                    Dim strstr As String = Mid(print, InStr(print, ":") + 1, 2)
                    ' A size outside 7 to 20 throws and is swallowed, keeping the current size.
                    If IsNumeric(strstr) Then Tekststr.Value = strstr
                End If
            Catch ex As Exception

            End Try
        Catch
        End Try
    End Sub
End Class
