' On closing, the form turns off its two timers, sets CheckInCardReg to -1, closes Plan_Personlig
' and forces a garbage collection; it also declares public controls, including nine Uge picture
' boxes.
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    Public WithEvents ExchangePIX As PictureBox
    Public WithEvents Sog As TextBox
    Public WithEvents CheckBoxFremmodte As CheckBox
    Public WithEvents LoginButton As Button
    Public WithEvents Panel4 As Panel
    Public WithEvents Uge8 As PictureBox
    Public WithEvents Uge7 As PictureBox
    Public WithEvents Uge6 As PictureBox
    Public WithEvents Uge5 As PictureBox
    Public WithEvents Uge4 As PictureBox
    Public WithEvents Uge3 As PictureBox
    Public WithEvents Uge2 As PictureBox
    Public WithEvents Uge0 As PictureBox
    Public WithEvents Uge1 As PictureBox
    Public WithEvents ToolTip1 As ToolTip

    Private Sub Planread1_FormClosed(sender As Object, E As FormClosedEventArgs) Handles Me.FormClosed
        ' TimerCheckIn is turned off before CheckInCardReg is changed, so the -1 is set while that
        ' timer is stopped.
        TimerCheckIn.Enabled = False
        CheckInCardReg = -1
        Plan_Personlig.Close() ' closes plan personlig
        TimerUpdate.Enabled = False
        ' A full garbage collection is requested only after both timers are off and Plan_Personlig
        ' has been closed.
        GC.Collect()
    End Sub
End Class
