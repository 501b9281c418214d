' Declares the controls, menu items, timers, background workers and print objects that the Windows
' Forms designer builds for this form, together with the state its methods share. Shared fields
' exist once per process, so any open instance or other class can read or overwrite them through
' Lon, and a change made by one form is seen by every other. Fields declared with Dim belong to a
' single open form and are private to it. No logic runs here: every value starts at its declared
' default, so readers must allow for Nothing datasets and arrays until some method fills them.
Imports System.Data.Odbc
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports System.Threading
Imports System.Web
Imports Newtonsoft.Json
Imports System.Net.Http
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Lon
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method bind to a control's events with a Handles clause, and assigning a
    ''' different object to the field moves those bindings to the new object.
    ''' </summary>
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar

    Friend WithEvents Panel4 As System.Windows.Forms.Panel

    Friend WithEvents Uge6 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge5 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge4 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge3 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge2 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge0 As System.Windows.Forms.PictureBox

    Friend WithEvents Uge1 As System.Windows.Forms.PictureBox

    Friend WithEvents Tilpasskaermbredde As System.Windows.Forms.CheckBox

    Friend WithEvents Typebox As System.Windows.Forms.PictureBox

    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    Friend WithEvents Label1 As System.Windows.Forms.Label

    Friend WithEvents Button1 As System.Windows.Forms.Button

    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

    Friend WithEvents MD As System.Windows.Forms.CheckBox

    Friend WithEvents Print As System.Windows.Forms.Button

    Friend WithEvents Panelknap1 As System.Windows.Forms.Panel

    Friend WithEvents Label3 As System.Windows.Forms.Label

    Friend WithEvents ComboBoxGrupper As System.Windows.Forms.ComboBox

    Friend WithEvents SogBox As System.Windows.Forms.TextBox

    Friend WithEvents FunktionCheckBox As System.Windows.Forms.CheckBox

    Friend WithEvents Label2 As System.Windows.Forms.Label

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip

    Friend WithEvents FilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents LukToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents RedigerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents KopierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents SorterRækkefølgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents UniTestConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents TilUdklipsholderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    Friend WithEvents Datotop As System.Windows.Forms.TextBox

    Friend WithEvents Fejl1 As System.Windows.Forms.Label

    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar

    Friend WithEvents PanelKnap2 As System.Windows.Forms.Panel

    Friend WithEvents SortTime As System.Windows.Forms.CheckBox

    Friend WithEvents VisEnDag As System.Windows.Forms.CheckBox

    Friend WithEvents VisOptaelling As System.Windows.Forms.CheckBox

    Friend WithEvents SorterChecked As System.Windows.Forms.CheckBox

    Friend WithEvents VisVagtkoder As System.Windows.Forms.CheckBox

    Friend WithEvents FarveFunktionChecked As System.Windows.Forms.CheckBox

    Friend WithEvents VisFarverForArbejdstid As System.Windows.Forms.CheckBox

    Friend WithEvents VisArbejdstider As System.Windows.Forms.CheckBox

    Friend WithEvents VisFunktioner As System.Windows.Forms.CheckBox

    Friend WithEvents Tilbage As System.Windows.Forms.Button

    Friend WithEvents Frem As System.Windows.Forms.Button

    Friend WithEvents BytKnap As System.Windows.Forms.Button

    Friend WithEvents MinutInterval As System.Windows.Forms.CheckBox

    Friend WithEvents TransCodePanel As System.Windows.Forms.Panel

    Friend WithEvents Afbryd As System.Windows.Forms.Button

    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    Friend WithEvents TextBoxTransCode As System.Windows.Forms.TextBox

    Friend WithEvents ListViewTransCode As System.Windows.Forms.ListView

    Friend WithEvents Button5 As System.Windows.Forms.Button

    Friend WithEvents PrintDGV As System.Windows.Forms.DataGridView

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Friend WithEvents Button3 As System.Windows.Forms.Button

    Friend WithEvents GaaTilKodeButton As System.Windows.Forms.Button

    Friend WithEvents Cancel As System.Windows.Forms.Button

    Friend WithEvents Gem As System.Windows.Forms.Button

    Friend WithEvents LabelFunk As System.Windows.Forms.Label

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Friend WithEvents VisKomp As System.Windows.Forms.CheckBox

    Friend WithEvents TypePanel As System.Windows.Forms.Panel

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox

    Friend WithEvents TypeListBox1 As System.Windows.Forms.CheckedListBox

    Friend WithEvents Indlaser As System.Windows.Forms.Label

    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox

    Friend WithEvents Label4 As System.Windows.Forms.Label

    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    Friend WithEvents NormtimerLabel As System.Windows.Forms.Label

    Friend WithEvents NormLabel As System.Windows.Forms.Label

    Friend WithEvents Button4 As System.Windows.Forms.Button

    Friend WithEvents Dag As System.Windows.Forms.Label

    Friend WithEvents Button2 As System.Windows.Forms.Button

    Friend WithEvents AddRowBefore As System.Windows.Forms.Button

    Friend WithEvents AfvigendeBetaler As System.Windows.Forms.CheckBox

    Friend WithEvents GemKoder1 As System.Windows.Forms.Button

    Friend WithEvents HighlightMTT As CheckBox
    Friend WithEvents Log_textbox As TextBox
    Friend WithEvents Log_se As Label
    Friend WithEvents Send_kode_til_bruger As CheckBox
    Friend WithEvents ForvalgMTTkoder As ComboBox
    Friend WithEvents Indsat_foretrukne As Label
    Friend WithEvents DGVkoder As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox_andringer As TextBox
    Friend WithEvents Navn_der_rettes As Label
    Friend WithEvents CancelKoder As Button
    Friend WithEvents MTTKoderRetteDGV As MyDataGridView1
    Friend WithEvents ADDrow As Button
    Friend WithEvents GaaTilFunkButton As Button
    Friend WithEvents ToolTip1 As ToolTip
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread and only while Enabled, so one tick
    ''' handler never runs at the same time as another or alongside other UI code.
    ''' </summary>
    Friend WithEvents TimerUpdateFromPlan_new As System.Windows.Forms.Timer
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so it must not touch the form's controls directly.
    ''' ProgressChanged and RunWorkerCompleted come back on the UI thread when RunWorkerAsync is
    ''' called from it. Calling RunWorkerAsync again while IsBusy is True throws
    ''' InvalidOperationException.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerUpdateEvery1min As System.Windows.Forms.Timer
    Friend WithEvents TimerLocked As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorkerLocked As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer_WorkinRules_begin_dowork As System.Windows.Forms.Timer
    Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip4 As ToolTip
    ''' <summary>
    ''' The preview dialog shows a PrintDocument only once that document is assigned to its Document
    ''' property. The document draws each page in its PrintPage event, which WithEvents lets a
    ''' Handles clause receive.
    ''' </summary>
    Friend WithEvents printPreviewDialog1 As PrintPreviewDialog
    Friend WithEvents printDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents BGWorkerRules As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer_Normtimer_begin_dowork As System.Windows.Forms.Timer
    Friend WithEvents TimerBringMeToFront As System.Windows.Forms.Timer
    Friend WithEvents LønInberetningToolStripMenuItem As ToolStripMenuItem

#Region "Dimming"

#Region "ErrorColorTilknytning"
    ''' <summary>
    ''' Color is a structure, so each of these starts as Color.Empty until assigned. Being Shared,
    ''' one palette serves every instance.
    ''' </summary>
    Public Shared ErrorColorConflikt As Color
    Public Shared ErrorColorSearch As Color
    Public Shared ErrorColorVikar As Color
    Public Shared ErrorColorWrongTime As Color
    Public Shared ErrorColorUnknow As Color
    Public Shared ErrorColorOffTime As Color
    Public Shared ErrorColorFerie As Color
#End Region
    ''' <summary>
    ''' Starts as Nothing, unlike the DataSets created up front further down, so it must be filled
    ''' before use.
    ''' </summary>
    Public Shared NormTimerAdminDS As DataSet
    ''' <summary>
    ''' Starts at 0 until some method assigns it.
    ''' </summary>
    Public Shared Send_besked_til_bruger_ved_andring_dage_for As Integer

    ''' <summary>
    ''' These four Shared Integers start at -1. Because they belong to the type rather than to an
    ''' instance, they keep their values when the form is closed and reopened within the same
    ''' process.
    ''' </summary>
    Public Shared WTop As Integer = -1
    Public Shared WLeft As Integer = -1
    Public Shared WWidth As Integer = -1
    Public Shared WHeight As Integer = -1

    ' BEGIN Norm Variable
    Public Shared DatoPaaEksternPlan As String = ""
    ' END Norm Variable

    ' BEGIN Barpeople Variables
    Public Shared Kontrol_New As Boolean = False
    ''' <summary>
    ''' These Shared flags start False, and the strings below start empty. A write from any instance
    ''' changes the value for every form.
    ''' </summary>
    Public Shared ShowWorkRules As Boolean = False
    Public Shared VisNonKompetence As Boolean = False
    Public Shared Forespoergsel As String = ""

    Public Shared StregdagEfterVagt As String = ""
    Public Shared NonCodesWeekendsHolydays As String = ""

    Public Shared VisAntalICelle As Boolean = False
    Public Shared Norm_timer_aktive_paa_plan As Boolean = False
    Public Shared Overenskomst As String = ""
    Public Shared SendMessageOnlyAccepted As Boolean = False
    Public Shared CheckInCard As Boolean = False
    Public Shared SortCellByTime As Boolean = False


    ' END Barpeople Variables
    Public Shared Helligdage(180, 1) As String
    ''' <summary>
    ''' Shared strings start as empty strings rather than Nothing, so string methods can be called
    ''' on them without a null check.
    ''' </summary>
    Public Shared IkkeHelligdage As String = ""
    Public Shared TaelSomAndenDag As String = ""
    Public Shared NoShowComponentsPlan As String = ""
    ''' <summary>
    ''' At class level Dim means Private and per instance, so each open form holds its own DataSet.
    ''' It starts as Nothing.
    ''' </summary>
    Dim dsForesporgsel As DataSet
    Private dsComment As DataSet
    ''' <summary>
    ''' Both start explicitly as Nothing, so readers must test them before touching Tables.
    ''' </summary>
    Public Shared DsUgeplanAdmin As DataSet = Nothing
    Public Shared dsUgePlanLoaded As DataSet = Nothing
    ''' <summary>
    ''' These DataSets are created when the class's shared fields are first initialized, so they are
    ''' never Nothing unless reassigned. All instances share the same object, so clearing one here
    ''' clears it for every open form.
    ''' </summary>
    Public Shared dsandenplan As DataSet = New DataSet

    Public Shared UpdateKontrol As Boolean = False
    Public Shared OnskePlanActive As Boolean = False
    Public Shared WishGroundVersion As Boolean = False


    ''' <summary>
    ''' Per-instance Integer that starts at 0.
    ''' </summary>
    Dim MaxMTTKoder As Integer

    Public Shared Plannr As String = ""
    ''' <summary>
    ''' Shared Integer that starts at 0. The flags that follow start False.
    ''' </summary>
    Public Shared ClosedForWishForPersonalWeeksForward As Integer = 0
    Public Shared ShowOnlyAcceptPlans As Boolean = False
    Public Shared ShowSaldi As Boolean = False
    ''' <summary>
    ''' Shared string that starts empty.
    ''' </summary>
    Public Shared Dat As String = ""
    ''' <summary>
    ''' Starts at 3. Being Public Shared, any code can overwrite it for all instances.
    ''' </summary>
    Public Shared week As Integer = 3
    ''' <summary>
    ''' Declared As Object, so its members are reached only by late binding, which needs Option
    ''' Strict Off, or by a cast to ContextMenuStrip. A single menu object exists for every
    ''' instance.
    ''' </summary>
    Public Shared contextMenuForColumn1 As Object = New ContextMenuStrip()
    Public Shared HighligtForesporgsel As String = ""
    ''' <summary>
    ''' Both are empty DataSets created once and shared, in the same way as the one above.
    ''' </summary>
    Public Shared dsVagterTilSalg As DataSet = New DataSet
    Public Shared dsVagterTilSalgTilbudt As DataSet = New DataSet

    ''' <summary>
    ''' Per-instance Integer that starts at 0.
    ''' </summary>
    Dim DateForCountNorm As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until ReDim or an assignment. Reading
    ''' Length before then throws NullReferenceException.
    ''' </summary>
    Dim SortNameList() As String

#End Region

#Region "Tilknytning til wishplan og eget tekst"
    'Skal vise wish tekst på planen og tilknytning til wishplan

    Dim CellWhisText(,) As String
#End Region

#Region "Initialize MouseDown, Spot and multiday "

    ''' <summary>
    ''' Like the array above, this one is Nothing until it is sized with ReDim or assigned.
    ''' </summary>
    Dim VagterTilSalg() As Plan_new.VagterTilsalgStructure

#End Region

#Region "MTT koder"


#End Region

#Region "Initialize Each_load"


#End Region

#Region "Print"

    ''' <summary>
    ''' Per-instance Bitmap that starts as Nothing. A Bitmap holds GDI+ resources, so a replaced
    ''' image keeps them until it is disposed or collected.
    ''' </summary>
    Dim bitmap As Bitmap
#End Region

End Class
