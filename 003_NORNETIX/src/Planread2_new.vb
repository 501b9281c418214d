' Holds the designer-managed half of a Windows Forms form: it disposes the form's component
' container and declares the controls, timers and print objects that the form's event code uses.
' Much of its state lives in Shared fields and fixed-size arrays, so one copy serves every
' instance of the form and lasts as long as the program, not a single window.
Imports System.Security.Cryptography
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports Independentsoft.Exchange
Imports Independentsoft.Exchange.FolderMode
Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Net.Mail
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Security.Cryptography.Pkcs
Imports EasyByte
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Web
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Drawing
Imports System.Net.Http
Imports System.Configuration.Install

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Planread2_new
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True); components stays
        ' Nothing if the designer registered nothing in it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the window handle and child controls are released
        ' too.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means methods marked Handles on these fields are attached whenever a field is
    ''' assigned and detached when it is replaced.
    ''' </summary>
    Friend WithEvents ForespoergselToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Exchange_Textbox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This is declared as a plain TextBox, so RichTextBox members are not available through it.
    ''' </summary>
    Friend WithEvents RichTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents OutlookLabel As System.Windows.Forms.Label
    Friend WithEvents TimerScroll As System.Windows.Forms.Timer
    Friend WithEvents OenskePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents TypePanel As System.Windows.Forms.Panel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TypeListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents OversigtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GåTilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForespørgselOmFrihedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ØnskePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OversigtToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VagtsedlerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Beskrivelse_tekstbox As System.Windows.Forms.WebBrowser
    Friend WithEvents PrintPersonligPlanToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KompetenceOversigtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckIndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerCheckIn As System.Windows.Forms.Timer
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PrintDGV As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents VagterTilSalgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeFerieSaldo2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Programversionm / Exchange-Connect"
    Public Shared CheckInCardReg As Integer = -1
    Public Shared CheckInTimerShowPlanread As Integer = 5000
    Public Shared ShowCodeAndPay As Boolean = False

    ''' <summary>
    ''' No bounds are given, so the array is Nothing until assigned, and reading Length before then
    ''' throws.
    ''' </summary>
    Public Outlookaftaler() As String

#End Region

#Region "Variable"

    ''' <summary>
    ''' The bounds are upper indices, not counts: 0..4000, 0..10 and 0..1 give 4001 × 11 × 2 =
    ''' 88,022 string slots, all Nothing until filled.
    ''' </summary>
    Public Shared allenavn(4000, 10, 1) As String

    Public Shared Allemaxnavnid1 As Integer
    Public Shared Helligdage(6, 1) As String
    Public Shared SortCellByTime As Boolean = False

    ''' <summary>
    ''' There are seven slots, indices 0 to 6, and the three arrays here all share that bound.
    ''' </summary>
    Public Shared Hvem_er_ansat_denne_dag(6) As String
    ''' <summary>
    ''' It starts as an empty string rather than Nothing, so it can be concatenated or compared
    ''' before anything is assigned.
    ''' </summary>
    Public Shared Hvem_er_ansat_denne_uge As String = ""
    Public Shared Hvem_er_ansat_denne_dag_ID(6) As String
    Public Shared Hvem_er_vikar_denne_dag(6) As String

    Private constring As String
    ''' <summary>
    ''' The indices run 0..2000, 0..9 and 0..1, giving 2001 × 10 × 2 = 40,020 slots.
    ''' </summary>
    Public Shared navn(2000, 9, 1) As String 'Navn-array kan højst holde to personer pr label

    Private navne As String
    Private Maxnavnid1 As Integer 'Listbox max for navne
    Private Maxnavnid As Integer
    Private Maxgridrow As Integer
    Private Ekstrarow As Integer
    Private Ugedato As Integer
    Private Ugedato2 As Integer
    Private plancopy As Integer

    Public Shared plannr As String

    Private Lokaler_Max As Integer
    ''' <summary>
    ''' There are 401 elements, indices 0 to 400.
    ''' </summary>
    Public Shared DGV1ST(400) As Plan_new.Datagridview1Structure
    ''' <summary>
    ''' Shared initializers run once, so every form instance sees this same control, and adding it
    ''' to a second form's Controls removes it from the first.
    ''' </summary>
    Public Shared exchange_ListBox As New myListBox1
    Public Shared Symbol_text As New System.Windows.Forms.Label

    Public Shared DGV1 As System.Windows.Forms.DataGridView

    Private DGVscrolled As Boolean
    Private OutlookImportetWeek As String
    Private bitmap As Bitmap


#End Region

#Region "Instance Variables"
    Public Shared CheckInCodes As String = ""
#End Region

End Class
