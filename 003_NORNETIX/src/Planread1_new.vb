' Declares the designer half of a Windows Forms form: its menu items, text boxes, timers, chart,
' grid and print document fields, plus a block of Shared fields and arrays holding plan, name and
' code data. Because those arrays and flags are Shared, every instance of the form and any other
' code in the assembly read and write the same copies, so their values survive closing and
' reopening the form. Dispose releases the component container before handing off to the base
' form.
Imports System.Data.SqlClient
Imports System.DirectoryServices.AccountManagement
Imports System.IdentityModel.Tokens
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Independentsoft.Exchange
Imports Microsoft.IdentityModel.Tokens
Imports Microsoft.SqlServer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Planread1_new
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in the form's other partial code attach event
    ''' handlers to these controls, and lets code elsewhere in the assembly reach each one directly.
    ''' </summary>
    Friend WithEvents ForespoergselToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Exchange_Textbox As System.Windows.Forms.TextBox
    Friend WithEvents OutlookLabel As System.Windows.Forms.Label
    Friend WithEvents TimerScroll As System.Windows.Forms.Timer
    Friend WithEvents OenskePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents TypePanel As System.Windows.Forms.Panel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TypeListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents OversigtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GåTilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForespørgselOmFrihedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ØnskePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OversigtToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VagtseddlerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Beskrivelse_tekstbox As System.Windows.Forms.WebBrowser
    Friend WithEvents PrintPersonligPlaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KompetenceOversigtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckIndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerCheckIn As System.Windows.Forms.Timer
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents PrintDGV As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

    Friend WithEvents VagterTilSalgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeFerieSaldo2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'Layout bruger

    Public Shared CheckInCardReg As Integer = -1
    ''' <summary>
    ''' Stays Nothing until something assigns it, so any reader must cope with a missing array.
    ''' </summary>
    Public Outlookaftaler As String()
    Public Shared Allemaxnavnid1 As Integer
    Dim constring As String
    Dim navne As String
    Dim Maxnavnid1 As Integer
    Dim Maxnavnid As Integer
    Dim Maxgridrow As Integer
    Dim Ekstrarow As Integer
    Dim Ugedato As Integer
    Dim Ugedato2 As Integer
    Dim plancopy As Integer
    Public Shared plannr As String
    Dim Lokaler_Max As Integer



    ''' <summary>
    ''' A single grid reference shared by all instances; assigning it from one form replaces it for
    ''' every other form and caller.
    ''' </summary>
    Public Shared DGV1 As DataGridView
    Dim DGVscrolled As Boolean
    Dim OutlookImportetWeek As String
    Dim bitmap As Bitmap
    Public Shared ShowCodeAndPay As Boolean = False
    Public Shared SortCellByTime As Boolean = False
    Public Shared CheckInTimerShowPlanread As Integer = 5000
    ''' <summary>
    ''' Created once, when the class is first used; a control can have only one parent at a time, so
    ''' this shared list box can sit in just one form's control tree.
    ''' </summary>
    Public Shared exchange_ListBox As New myListBox1()
    Public Shared Symbol_text As New System.Windows.Forms.Label()

    '_________________________________________________________________________________________
    '_________________________________________________________________________________________
    '_________________________________________________________________________________________
    'Ugeplan:
    Public Shared DGV1ST(400) As Plan_new.Datagridview1Structure 'Her oprettes datagrwidview structuren, 401 elementer, og deklareres som plan_new.datagridview1structure
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 4001 by 10 by 2 strings, with indices 0 to
    ''' 4000, 0 to 9 and 0 to 1.
    ''' </summary>
    Public Shared navn(4000, 9, 1) As String

    'Oversigt over koder, arbejdstids aftaler
    Public Shared Hvem_er_ansat_denne_dag(6) As String ' Oversigt over hvem der er på arbejde på planen - pop-up de antal aktive sygemledte mv.
    ''' <summary>
    ''' Initialised to an empty string rather than Nothing, so it can be appended to or compared
    ''' straight away.
    ''' </summary>
    Public Shared Hvem_er_ansat_denne_uge As String = "" ' Oversigt over hvem der er på arbejde på planen - pop-up de antal aktive sygemledte mv.
    ''' <summary>
    ''' Like the other per-day arrays here, an upper bound of 6 gives seven entries, indices 0 to 6.
    ''' </summary>
    Public Shared Hvem_er_ansat_denne_dag_ID(6) As String
    Public Shared Hvem_er_vikar_denne_dag(6) As String  ' Oversigt over hvem der er på arbejde på planen - pop-up de antal aktive sygemledte mv.

    '  allenavn = Nornetix: id/navnid(medarbejderid), koder(1-9), [1]Fornavn, [2]Efternavn,   [3]Arbejdstid,  [4]Evt betalingkode - ligeledes kodenavn og betalingkode.  
    Public Shared allenavn(4000, 10, 1) As String 'Variable til detaljeret plan. 4001 Meddarbejdere, 11 kolloner (0-10) og 2 felter
    ' Helligdage
    Public Shared Helligdage(6, 1) As String

    ''' <summary>
    ''' Starts empty and, being Shared, carries any codes placed in it across all instances of the
    ''' form.
    ''' </summary>
    Public Shared CheckInCodes As String = ""

    ''' <summary>
    ''' The attribute makes the debugger step over this method as non-user code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; on the finalizer path managed
        ' objects must not be touched. components stays Nothing when no container was created,
        ' hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, even when components was Nothing, so the base form still releases its
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub
End Class
