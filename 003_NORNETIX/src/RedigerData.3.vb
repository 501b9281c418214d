' Escape closes the form, but closing is refused while andring is True; otherwise SkrivTlftxt gets
' a folder built from DrevC("PlanerTXT") and FromPlanAdminUsers is cleared.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Renci.SshNet
Imports System.Runtime.CompilerServices

Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D


Partial Public Class RedigerData
    Inherits System.Windows.Forms.Form

    Public WithEvents DataGridViewATR As System.Windows.Forms.DataGridView
    Public WithEvents DGVWRTime As System.Windows.Forms.DataGridView
    Public WithEvents DataGridViewSTP As System.Windows.Forms.DataGridView
    Public WithEvents DGVSTP As System.Windows.Forms.DataGridView

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' This close still runs egnedata_close, so unsaved changes can block it.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub egnedata_close(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If andring = True Then
            MsgBox("Du skal 'Gem' eller 'Annuller', inden du lukker")
            ' Cancelling keeps the form open until the user saves or cancels.
            e.Cancel = True
            Return
        End If

        ' Reached only when andring is False; the path ends in a backslash.
        SkrivTlftxt(DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\")
        FromPlanAdminUsers = False
        Cursor = Cursors.WaitCursor
        Cursor = Cursors.Default
    End Sub

End Class
