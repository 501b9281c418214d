' Declares the form's event-bound controls and, when the form closes, stops its timers, resets
' CheckInCardReg, closes the default Plan_Personlig form and forces a garbage collection.
Option Strict Off
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Drawing.Printing

Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls.
    ''' </summary>
    Public WithEvents ExchangePIX As PictureBox
    Public WithEvents Sog As TextBox
    Public WithEvents PictureBox4 As PictureBox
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

    Private Sub Planread1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TimerCheckIn.Enabled = False
        CheckInCardReg = -1

        ' My.Forms gives the project's default instance, so this closes that shared Plan_Personlig
        ' window, creating one first if none exists.
        My.Forms.Plan_Personlig.Close()
        TimerUpdate.Enabled = False

        GC.Collect()
    End Sub
End Class
