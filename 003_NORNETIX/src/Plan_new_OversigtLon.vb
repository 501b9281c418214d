' Declares the field side of a Windows Forms window: designer-style controls wired with
' WithEvents, pill-style toolbar controls, per-instance working arrays and data sets, and a block
' of Shared settings and colors. Shared members hold one value for the whole application, so every
' open instance of this form reads and writes the same copy. Instance fields such as PlanInst,
' StopWatch and the pill controls belong to a single window.
Imports System.ComponentModel
Imports System.Globalization, System.IO, System.Net.Mail, System.Security.Cryptography
Imports System.Data.OleDb
Imports Independentsoft.Exchange
Imports Independentsoft.Webdav.Exchange
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Text
Imports Newtonsoft.Json.Linq
Imports Calendar
Imports OBNETOR
Imports System.Drawing.Printing
Imports NORNETIX.Plan_new
Imports System.Net.NetworkInformation
Imports System.Web.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class bind to these controls with Handles clauses, and
    ''' assigning a new object to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents header As VagtplanHeader
    Friend WithEvents navBar As NavBar
    Friend WithEvents filterBar As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents searchBox As PillSearchBox
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RadioButtonAktiviteter As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Starts as Nothing, and a HashSet keeps each Point at most once, so adding the same cell
    ''' twice leaves a single entry.
    ''' </summary>
    Private _previousSelectedCells As HashSet(Of Point)
    Private _previousSelectedRow As Integer
    Dim update_pic As Image
    ''' <summary>
    ''' These Shared colors stay Color.Empty until assigned and are common to every instance of the
    ''' form.
    ''' </summary>
    Public Shared ErrorColorConflikt As Color
    Public Shared ErrorColorSearch As Color
    Public Shared ErrorColorVikar As Color
    Public Shared ErrorColorWrongTime As Color
    Public Shared ErrorColorUnknow As Color
    Public Shared ErrorColorOffTime As Color
    Public Shared ErrorColorFerie As Color

    Public Shared NormTimerAdminDS As DataSet
    Public Shared Send_besked_til_bruger_ved_andring_dage_for As Integer
    ''' <summary>
    ''' The four window-geometry values start at -1. Being Shared, they outlive any one instance, so
    ''' a value set by one window is seen by the next.
    ''' </summary>
    Public Shared WTop As Integer = -1
    Public Shared WLeft As Integer = -1
    Public Shared WWidth As Integer = -1
    Public Shared WHeight As Integer = -1
    Public Shared DatoPaaEksternPlan As String = ""
    Public Shared Forespoergsel As String = ""
    Public Shared Norm_timer_aktive_paa_plan As Boolean = False
    Public Shared SendMessageOnlyAccepted As Boolean = False
    Public Shared AllowAnotherUserSameWeek As Boolean
    ''' <summary>
    ''' VB array bounds are inclusive, so this array has 180 elements, indexed 0 to 179, all False
    ''' at start.
    ''' </summary>
    Public Shared WishPlanPlanned(179) As Boolean
    ''' <summary>
    ''' Created once when the type initializes, so every instance shares this single DataSet object
    ''' rather than getting its own.
    ''' </summary>
    Public Shared dsandenplan As DataSet = New DataSet
    Public Shared AllSendSalary As String = ""
    Public Shared AutoPlan As Boolean = False
    Public Shared CheckInCard As Boolean = False
    Public Shared IkkeHelligdage As String = ""
    Public Shared Kontrol_New As Boolean = False
    Public Shared NoShowComponentsPlan As String = ""
    Public PlanInst As String
    Public Shared SortCellByTime As Boolean = False
    Public Shared VisAntalICelle As Boolean = False
    Public Shared VisNonKompetence As Boolean = False
    Dim dsForesporgsel As DataSet
    Dim dsComment As DataSet
    ''' <summary>
    ''' Three-dimensional and Nothing until sized with ReDim, like the other multi-dimensional
    ''' arrays declared here.
    ''' </summary>
    Public CommentSallary(,,) As String 'Commentar der passer ind i lon.
    Public Shared OpenAbcenseArray(,) As String
    Public sharedEployeesParameter(,,,) As String
    Dim ChangeSinceLastUpdate() As String
    Dim MaxMTTKoder As Integer
    Public MTTKoderColor(,) As String ' x = 0; y = MTTKoder_nr;   x =1; y =0 : Skal ikke bruges; x=1; y=1-12: Kalenderbilakke
    Dim MaxMTTKoderColor As Integer
    Public DateForCountNorm As Integer
    Dim SortNameList() As String
    Dim CellWhisText(,) As String
    Private VagterTilSalg() As VagterTilsalgStructure
    Public ShowCodeAndPay As Boolean

    Dim SymbolA20 As Image
    Dim SymbolA12 As Image
    Dim Exchange_picGulT As Image

#Region "Pill Tool Strip Buttons"
    ''' <summary>
    ''' These controls are Private without WithEvents, so no Handles clause can target them, and
    ''' their events must be attached at runtime.
    ''' </summary>
    Private pillVisVagtkoder As PillButton
    Private pillVisArbejdstider As PillButton
    Private pillVisFunktioner As PillButton
    Private pillFarveFunktion As PillButton
    Private pillFarveArbejdstid As PillButton
    Private pillSorter As PillButton
    Private pillVis As PillButton
    Private visDropdown As VisToggleDropdown
    Private pillVisEnDag As PillButton
    Private pillMinutInterval As PillButton
    Private pillSortTime As PillButton
    Private pillZoom As PillSlider
    Private pillUger As PillNumericInput
    Private pillTilpas As PillButton
    Private pillAktivitet As PillButton
    Private pillSubAktiviteter As PillButton
    Private pillSubVagtkoder As PillButton
    Private pillSubKontering As PillButton
    ''' <summary>
    ''' Holds a delegate that is Nothing until assigned, and calling it while Nothing throws a
    ''' NullReferenceException.
    ''' </summary>
    Private showAktivitetPopup As Action
    Private pillDato As PillDateNavigator
    Private pillGrupper As PillDropdown
    Private pillTilbage As PillIconButton
    Private pillFrem As PillIconButton
    Private pillByt As PillIconButton
    Private pillSaldi As PillIconButton
    Private pillSaldiPopup As ToolStripDropDown
    Private pillUgeIndikator As PillWeekIndicator
    Private pillTyper As PillIconButton
    Private pillMenu As PillIconButton
    Private pillPrint As PillIconButton
    Private pillOpdater As PillIconButton
#End Region

    ''' <summary>
    ''' Each form instance gets its own Stopwatch, which starts out stopped with zero elapsed time.
    ''' </summary>
    Public StopWatch As New Stopwatch
    Public Plan_Week_StopWatch As String
    Public StopWatch_tag As String
    Public StopWatchCheckpointNumbers As Integer

    Dim Panel1_load As Boolean
    Dim LastNormDatToCount As Integer
    Dim bitmap As System.Drawing.Bitmap
    Dim allPersonWorkRules(,) As String
    Dim LastCode As String

End Class
