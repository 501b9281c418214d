' Part of the Admin Windows form: the constructor builds its controls, Dispose releases the
' designer's component container, and form-level fields hold fixed-size control and string arrays
' shared by the form's other members.
Imports Independentsoft.Exchange
Imports System.Net.Mail
Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Forms
Imports Renci.SshNet.Sftp
Imports System.Security.Cryptography
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports Independentsoft.Exchange.Recurrence
Imports System.Management
Imports Excel = Microsoft.Office.Interop.Excel
Imports Independentsoft.Exchange.InferenceObjectType
Imports System.DirectoryServices
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Drawing.Printing

Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs first so the designer-created controls exist before anything else
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    Dim MyLabel(100) As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' VB upper bounds are inclusive, so each of these arrays has 101 slots, indexes 0 through 100.
    ''' </summary>
    Dim Myradio(100) As System.Windows.Forms.RadioButton
    Dim Myradioan(100) As String
    Dim adminnr(100) As String
    Dim valgtradio As Integer = 0
    ''' <summary>
    ''' Holds 3001 rows by 2 columns.
    ''' </summary>
    Dim Brugere(3000, 1) As String
    Dim contextMenuForColumn1 = New System.Windows.Forms.ContextMenu()
    Dim Id1toFunk_NAVN(1000, 2) As String
    Dim Id1Funk As Integer = 0
    Dim LoadPage As Boolean = False

End Class
