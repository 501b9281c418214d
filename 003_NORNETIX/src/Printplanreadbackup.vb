''' <summary>
''' Lets the user pick weekdays, page orientation and a text size for a printout, and passes those
''' choices to PrintOptionsreadbackup and PrintDGVreadbackup. On load, the saved "PrintPlan" text is
''' turned into check box states. Each box's CheckedChanged handler then copies its state into a 1/0
''' day flag, so the flags follow the boxes. Orientation and text size are passed on only when OK is
''' pressed, which also closes the form.
''' </summary>
Public Class Printplanreadbackup

    ''' <summary>
    ''' Every day handler follows the same pattern: checked gives 1 and unchecked gives 0. It runs
    ''' both on user clicks and when Load sets Checked in code.
    ''' </summary>
    Private Sub Mandag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mandag.CheckedChanged
        If Mandag.Checked = True Then
            PrintOptionsreadbackup.mandag = 1
        Else
            PrintOptionsreadbackup.mandag = 0
        End If
    End Sub

    Private Sub Tirsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tirsdag.CheckedChanged
        If Tirsdag.Checked = True Then
            PrintOptionsreadbackup.tirsdag = 1
        Else
            PrintOptionsreadbackup.tirsdag = 0
        End If
    End Sub

    Private Sub Onsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Onsdag.CheckedChanged
        If Onsdag.Checked = True Then
            PrintOptionsreadbackup.onsdag = 1
        Else
            PrintOptionsreadbackup.onsdag = 0
        End If
    End Sub

    Private Sub Torsdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Torsdag.CheckedChanged
        If Torsdag.Checked = True Then
            PrintOptionsreadbackup.torsdag = 1
        Else
            PrintOptionsreadbackup.torsdag = 0
        End If
    End Sub

    Private Sub Fredag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fredag.CheckedChanged
        If Fredag.Checked = True Then
            PrintOptionsreadbackup.fredag = 1
        Else
            PrintOptionsreadbackup.fredag = 0
        End If
    End Sub

    Private Sub Lørdag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lørdag.CheckedChanged
        If Lørdag.Checked = True Then
            PrintOptionsreadbackup.lørdag = 1
        Else
            PrintOptionsreadbackup.lørdag = 0
        End If
    End Sub

    Private Sub Søndag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Søndag.CheckedChanged
        If Søndag.Checked = True Then
            PrintOptionsreadbackup.søndag = 1
        Else
            PrintOptionsreadbackup.søndag = 0
        End If
    End Sub

    ''' <summary>
    ''' Closing the form any other way leaves PrintDGVreadbackup.Portrait and Fontstr unchanged,
    ''' because only this handler writes them. Any state other than Portrait checked is stored as
    ''' False.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If Portrait.Checked = True Then
            PrintDGVreadbackup.Portrait = True
        Else
            PrintDGVreadbackup.Portrait = False
        End If
        PrintOptionsreadbackup.Fontstr = Convert.ToInt32(Tekststr.Value)
        Me.Close()
    End Sub

    Private Sub Printplanread1_new_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The saved text is matched by substrings below, so its words may appear in any order
            ' and with any separators.
            Dim PrintPlan As String = Write_to_file_txt.Get_value_from_txt("PrintPlan")
            ' Clearing every box and every flag first resets the state left by the designer
            ' defaults or an earlier use before the saved days are applied.
            Mandag.Checked = False
            Tirsdag.Checked = False
            Onsdag.Checked = False
            Torsdag.Checked = False
            Fredag.Checked = False
            Lørdag.Checked = False
            Søndag.Checked = False
            PrintOptionsreadbackup.mandag = 0
            PrintOptionsreadbackup.tirsdag = 0
            PrintOptionsreadbackup.onsdag = 0
            PrintOptionsreadbackup.torsdag = 0
            PrintOptionsreadbackup.fredag = 0
            PrintOptionsreadbackup.lørdag = 0
            PrintOptionsreadbackup.søndag = 0
            ' Every box was just unchecked, so each True here is a real change. CheckedChanged
            ' therefore fires and sets the matching flag to 1. For example, "man,fre" leaves
            ' mandag and fredag at 1 and the rest at 0.
            If InStr(PrintPlan, "man") > 0 Then Mandag.Checked = True
            If InStr(PrintPlan, "tir") > 0 Then Tirsdag.Checked = True
            If InStr(PrintPlan, "ons") > 0 Then Onsdag.Checked = True
            If InStr(PrintPlan, "tors") > 0 Then Torsdag.Checked = True
            If InStr(PrintPlan, "fre") > 0 Then Fredag.Checked = True
            If InStr(PrintPlan, "lor") > 0 Then Lørdag.Checked = True
            If InStr(PrintPlan, "son") > 0 Then Søndag.Checked = True

            ' These two lines can only check an option, never clear one, so text containing
            ' neither word leaves both options as they were.
            If InStr(PrintPlan, "Landscape") > 0 Then Landscape.Checked = True
            If InStr(PrintPlan, "Portrait") > 0 Then Portrait.Checked = True

            ' Mid is 1-based, so InStr plus one is the position just past the first ":", e.g.
            ' "...:12" gives 12. A value outside 7 to 20 throws, and the empty Catch keeps the
            ' settings applied so far.
            Tekststr.Value = Mid(PrintPlan, InStr(PrintPlan, ":") + 1, 2)


        Catch : End Try
    End Sub

End Class
