''' <summary>
''' Lets the user pick which weekdays to print, the page orientation and a text size, and hands
''' these choices to PrintOptionsread2_new and PrintDGVread2_new through their shared members. On
''' load the form reads a saved "PrintPlan" string and sets its controls from it. Each tick or
''' untick then runs that box's CheckedChanged handler, which updates a day flag straight away.
''' Orientation and text size are copied out only when OK is pressed, and OK also closes the form.
''' </summary>
Public Class Printplanread2_new

    ''' <summary>
    ''' Each of the seven day handlers stores the box state as 1 or 0 in a shared flag, so the print
    ''' code can read the chosen days without a reference to this form. Setting Checked from code
    ''' also runs these handlers.
    ''' </summary>
    Private Sub Mandag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mandag.CheckedChanged
        If (Mandag.Checked = True) Then
            PrintOptionsread2_new.mandag = 1
        Else
            PrintOptionsread2_new.mandag = 0
        End If
    End Sub

    Private Sub Tirsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tirsdag.CheckedChanged
        If (Tirsdag.Checked = True) Then
            PrintOptionsread2_new.tirsdag = 1
        Else
            PrintOptionsread2_new.tirsdag = 0
        End If
    End Sub

    Private Sub Onsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Onsdag.CheckedChanged
        If (Onsdag.Checked = True) Then
            PrintOptionsread2_new.onsdag = 1
        Else
            PrintOptionsread2_new.onsdag = 0
        End If
    End Sub

    Private Sub Torsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Torsdag.CheckedChanged
        If (Torsdag.Checked = True) Then
            PrintOptionsread2_new.torsdag = 1
        Else
            PrintOptionsread2_new.torsdag = 0
        End If
    End Sub

    Private Sub Fredag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fredag.CheckedChanged
        If (Fredag.Checked = True) Then
            PrintOptionsread2_new.fredag = 1
        Else
            PrintOptionsread2_new.fredag = 0
        End If
    End Sub

    Private Sub Lørdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lørdag.CheckedChanged
        If (Lørdag.Checked = True) Then
            PrintOptionsread2_new.lørdag = 1
        Else
            PrintOptionsread2_new.lørdag = 0
        End If
    End Sub

    Private Sub Søndag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Søndag.CheckedChanged
        If (Søndag.Checked = True) Then
            PrintOptionsread2_new.søndag = 1
        Else
            PrintOptionsread2_new.søndag = 0
        End If
    End Sub

    ''' <summary>
    ''' Only OK copies orientation and text size out. Closing the form any other way keeps the day
    ''' flags already set by the handlers but leaves Portrait and Fontstr unchanged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If (Portrait.Checked = True) Then
            PrintDGVread2_new.Portrait = True
        Else
            ' Every state other than Portrait being checked gives False, including when neither
            ' orientation is chosen.
            PrintDGVread2_new.Portrait = False
        End If
        ' Convert.ToInt32 rounds a Decimal to the nearest whole number, with halves going to the
        ' even one, so 10.5 becomes 10.
        PrintOptionsread2_new.Fontstr = Convert.ToInt32(Tekststr.Value)
        Me.Close()

    End Sub

    Private Sub Printplanread2_new_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The saved value is a single string holding day tags, an orientation word and the
            ' text size after a colon. The tests below look for substrings, so the order of the
            ' tags does not matter.
            Dim PrintPlan As String = Write_to_file_txt.Get_value_from_txt("PrintPlan")
            ' Clearing every box first means only days named in the saved setting end up checked.
            ' Each change fires its CheckedChanged handler, so the day flags follow; Lørdag and
            ' Søndag start unchecked, so their flags are cleared here.
            Mandag.Checked = False
            Tirsdag.Checked = False
            Onsdag.Checked = False
            Torsdag.Checked = False
            Fredag.Checked = False
            Lørdag.Checked = False
            Søndag.Checked = False
            PrintOptionsread2_new.lørdag = 0
            PrintOptionsread2_new.søndag = 0

            ' InStr counts from 1 and returns 0 when the tag is absent, which is why each test
            ' uses > 0.
            If InStr(PrintPlan, "man") > 0 Then

                Mandag.Checked = True
            End If
            If InStr(PrintPlan, "tir") > 0 Then

                Tirsdag.Checked = True
            End If
            If InStr(PrintPlan, "ons") > 0 Then

                Onsdag.Checked = True
            End If
            If InStr(PrintPlan, "tors") > 0 Then

                Torsdag.Checked = True
            End If
            If InStr(PrintPlan, "fre") > 0 Then

                Fredag.Checked = True
            End If
            If InStr(PrintPlan, "lor") > 0 Then

                Lørdag.Checked = True
            End If
            If InStr(PrintPlan, "son") > 0 Then

                Søndag.Checked = True
            End If
            If InStr(PrintPlan, "Landscape") > 0 Then
                Landscape.Checked = True
            End If
            ' If the string names both orientations, Portrait is set last.
            If InStr(PrintPlan, "Portrait") > 0 Then
                Portrait.Checked = True
            End If


            ' Mid is 1-based, so InStr plus one is the position just past the first colon. For
            ' example, "...:12" gives 12. A value outside 7–20 or a non-number throws, the Catch
            ' swallows it, and the day settings above remain.
            Tekststr.Value = CDec(Mid(PrintPlan, InStr(PrintPlan, ":") + 1, 2))
        Catch

        End Try
    End Sub
End Class
