' Declares the form's state fields, builds its controls in the constructor, and frees its
' component container when disposed.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net.Mail

Partial Public Class RedigerData
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim streng As String = ""

    ''' <summary>
    ''' Each array has 6001 slots, indices 0 to 6000, because a Visual Basic array bound gives the
    ''' highest index.
    ''' </summary>
    Private Bruger(6000) As String
    Private Brugerid(6000) As String
    Private Konflikt_ID_denne_plan As String = "Nej"
    Public Nyoprettet As Boolean = False
    Public Plannr As String = ""
    Public FromPlanAdminUsers As Boolean = False
    Public RedigerePersoner As String = "-"
    Private Ved_at_udfulde As Boolean = True

    Public andring As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are freed only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because it sits in Finally, the base form's disposal runs even if freeing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
