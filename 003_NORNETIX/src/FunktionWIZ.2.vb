Imports System.Data.SqlClient
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Shared, so the room number outlives this window and is common to every instance; it stays
    ''' "-1" until set.
    ''' </summary>
    Public Shared Selected_rumnr As String = "-1"
    Dim AntalRows As Integer = 0
    Dim Bruger_da As New System.Data.SqlClient.SqlDataAdapter
    Dim Bruger_ds As New DataSet
    Dim Loading_Page As Boolean = False
    Dim Loading_Form As Boolean = False
    Private toolTip As New ToolTip()
    Private isShown As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is disposed even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
