' Declares the designer-managed part of a Windows Forms window. Its controls are held in
' WithEvents fields, so handlers bound with Handles attach whenever a field is assigned. It also
' holds a large block of Shared arrays, strings and flags that all instances of the form hold in
' common. Instance field initializers, including an image loaded from disk, run before the
' constructor calls InitializeComponent to build the controls. Dispose releases the components
' container and then the base form. The Shared arrays are sized once when the type initializes, so
' their bounds cap how much any code can store in them.
Imports System.Data.OleDb
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Plan_Wish_Planner
    Inherits System.Windows.Forms.Form

    'Dispose overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even when disposing the components container
        ' throws, so the base form's cleanup is never skipped.
        Try
            ' A False disposing argument means the call comes from finalization, where other
            ' managed objects must not be touched, so the container is disposed only on a True
            ' call.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Periode As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents CheckKoder As CheckBox
    ''' <summary>
    ''' This is the Windows Forms timer, so its Tick handlers run on the UI thread and may touch
    ''' controls directly.
    ''' </summary>
    Friend WithEvents Timer_Normtimer_begin_dowork As System.Windows.Forms.Timer
    ''' <summary>
    ''' DoWork on a BackgroundWorker runs on a thread-pool thread, so work there must not touch
    ''' controls directly; ProgressChanged and RunWorkerCompleted are raised back on the thread that
    ''' started the worker when that is the UI thread.
    ''' </summary>
    Friend WithEvents BGWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents Frem As Button
    Friend WithEvents Tilbage As Button
    Friend WithEvents ValgPeriodePanel As Panel
    Friend WithEvents LabelValgPeriode As Label
    Friend WithEvents PeriodeDGV As DataGridView
    Friend WithEvents FarveFunktionChecked As CheckBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FilToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KopierToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KlipToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OverføreToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OverførePlanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerCheckUser As System.Windows.Forms.Timer
    Friend WithEvents VisOptaelling As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents OverenskomstCombo As ComboBox
    Friend WithEvents ComboBoxGruppe As ComboBox
    Friend WithEvents ComboBoxMedarbejder As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents NulstilKnap As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ButtonOverview_Planner As Button
    Friend WithEvents ButtonPlanner_Overview As Button
    Friend WithEvents ButtonOpNed As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ÅbenPeriodeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RulleplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UdrulRulleplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UdrulFraSkabelonToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RedigerRulleplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KopiereAltTilUdklipsholderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip4 As ToolTip
    Friend WithEvents AdminToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AdminPerioderToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents PanelText As Panel
    Friend WithEvents OverforBox As CheckBox
    Friend WithEvents ErIfunkTionerLabel As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Datolabel As Label
    Friend WithEvents AfbrydPanelText As Button
    Friend WithEvents GemPanelText As Button
    Friend WithEvents NavnLabel As Label
    ''' <summary>
    ''' This field is named TextBox, which hides the type name inside the class, so the type must be
    ''' written fully qualified here and on the other TextBox fields.
    ''' </summary>
    Friend WithEvents TextBox As System.Windows.Forms.TextBox
    Friend WithEvents HjælpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualArbejdsplanerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SeOpdateringerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VisTimeloennedeCheckBox As CheckBox
    Friend WithEvents ShortnameCheckbox As CheckBox
    Friend WithEvents ID As Label
    Friend WithEvents RækkefølgeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Timer_Norm_Working As System.Windows.Forms.Timer
    Friend WithEvents VisSaldi As Button
    Friend WithEvents VisOptalling As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents Label8 As Label
    Friend WithEvents MinutInterval As CheckBox
    Friend WithEvents SortTime As CheckBox
    Friend WithEvents TrækOverførteUgerTilbageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PanelTraektilbage As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents TextBoxTraektil As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTraekfra As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Oplaas As Label
    Friend WithEvents VisAvanceretoptælling As CheckBox
    Friend WithEvents TimerUpdates As System.Windows.Forms.Timer
    Friend WithEvents Sigma As Button
    Friend WithEvents SaldiPanel As Panel
    Friend WithEvents OmsSeniorButton As Button
    Friend WithEvents Fe6Button As Button
    Friend WithEvents FeButton As Button
    Friend WithEvents AfspButton As Button
    Friend WithEvents ClosedgvSaldiBig As Label
    Friend WithEvents GenberegnNormtimerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SHFSaldi As Button

    ''' <summary>
    ''' Shared fields belong to the type rather than to one window, so a value stored by one open
    ''' instance is seen by every other instance.
    ''' </summary>
    Public Shared MaxNorm As Integer
    Public Shared MinNorm As Integer
    Public Shared AntalDage As Integer

    Public Shared Start As Date
    Public Shared Slut As Date

    Public NormParameter As New Norm.NormParameter
    ''' <summary>
    ''' Visual Basic array bounds are upper bounds, not lengths: Helligdage(370, 10) has 371 by 11
    ''' slots, indexed 0 to 370 and 0 to 10.
    ''' </summary>
    Public Shared Helligdage(370, 10) As String
    Public Shared Lock(370) As String

    Public Shared FunktionToFreeze As String = "-"
    ''' <summary>
    ''' Shared initializers run in declaration order, so this value is already 30 when FunktionValue
    ''' below is sized, giving 501 by 31 slots; placed after that line, it would still be 0 and the
    ''' array would be 501 by 1.
    ''' </summary>
    Public Shared FunktionValueAntal As Integer = 30 ' 4 weeks

    Public Shared FunktionValue(500, FunktionValueAntal) As String

    Public Shared PakkerValue(100, 10) As String

    Public Shared RowValue(900, 7) As String
    Public Shared RowValueSingleUser(900) As SingleUser

    ''' <summary>
    ''' The whole array is allocated when the type is first used: 901 × 371 × 7 = 2,339,897 slots,
    ''' all starting as Nothing until assigned.
    ''' </summary>
    Public Shared CellValue(900, 370, 6) As String
    ''' <summary>
    ''' 901 × 451 × 8 = 3,250,808 slots, which makes this the largest of the Shared arrays.
    ''' </summary>
    Public Shared PersonInFunktion(900, 450, 7) As String

    Public Shared IkkeHelligdage As String = ""
    Public Shared StregdagEfterVagt As String = ""
    Public Shared NonCodesWeekendsHolydays As String = ""
    Public Shared TaelSomAndenDag As String = ""

    Public Shared TheDaysText(370) As String
    Public Shared Updated(370) As String
    Public Shared UpdatedDiff(370) As Boolean

    Public Shared stackTable As New Stack(Of Plan_wish.StakIndhold)
    Public Shared stackTableForward As Stack(Of Plan_wish.StakIndhold) = New Stack(Of Plan_wish.StakIndhold)()
    ''' <summary>
    ''' -1 lies outside every valid DataGridView row and column index, so it cannot be mistaken for
    ''' a real cell.
    ''' </summary>
    Public Shared SelectedCol As Integer = -1
    Public Shared SelectedRow As Integer = -1

    ''' <summary>
    ''' With no As clause, the elements are typed Object and can hold values of any type.
    ''' </summary>
    Public Shared TekstFromPlan(370, 10)
    Public Shared NoShowComponentsPlan As String = ""
    Public Shared AntalFunktioner As Integer = 0
    Public Shared Closing_Plans As String = ""
    Public Shared PlanAfdCode As String = ""
    Public Shared NormSats(900, 370, 5) As String

    Public Shared PlanOverenskomst As String = "2"
    Public Shared Loading As Boolean = True

    Public ShowCodeAndPay As Boolean = False
    Public Shared plannr As Integer

    Public Shared PlanInst As String
    Public Shared AfdCode As String = ""
    ''' <summary>
    ''' The bounds (1, 1) give a 2 by 2 array, indices 0 and 1 in each dimension.
    ''' </summary>
    Private TransfereNormToNextPeriode(1, 1) As String

    Public Shared OverforeTextAutomatisk As Boolean = False
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until code assigns one, so reading it first
    ''' raises a NullReferenceException; the same holds for TimelonnedeSingleday.
    ''' </summary>
    Public Shared OpenAbcenseArray(,) As String
    ''' <summary>
    ''' Typed as Object, so every member call on this menu is late-bound and is resolved only at run
    ''' time.
    ''' </summary>
    Private contextMenuForColumn1 As Object = New ContextMenuStrip
    Private AndreSondagBemanding As String = ""
    Private Copy As String = ""
    ''' <summary>
    ''' This initializer runs for each new instance before the constructor body, so a missing
    ''' lock.png throws and the form cannot be created; Image.FromFile also keeps the file open
    ''' until the image is disposed.
    ''' </summary>
    Private Lock_pic As Image = Image.FromFile(Application.StartupPath & "/Resources/lock.png")

    Private NormTimerAdminDS As DataSet
    Private dsWishRullePlan As DataSet
    Public Shared ArrangeView As String

    Public Shared CountSaldi As Boolean = False

    Public Shared AllowAnotherUserSameWeek As Boolean = False

    Public Shared TimelonnedeSingleday() As String

    Private DateForCountNorm As Integer

    Private ShowOptalSaldi As String = "Optal"

    Public Shared Id1_Timer(900, 51) As String


    Public Shared OldOverenskomst As Integer = 0
    Public Shared OldGrupper As Integer = 0
    Public DeadLine As Integer = 0
    Public Shared AutoPlan As Boolean = False
    Public Shared WishGroundVersion As Boolean = False

    Public LastLoadedFullPeriodeStart As Date
    Public LastLoadedFullPeriodeEnd As Date
    Private SortByTime As String = ""
    Public WishPlanOptaget As Boolean = False

    ''' <summary>
    ''' A new Stopwatch is created stopped, with zero elapsed time, until Start is called.
    ''' </summary>
    Public StopWatch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch()
    Public Plan_Week_StopWatch As String = ""
    Public StopWatch_tag As String = ""
    Public StopWatchCheckpointNumbers As Integer = 4 'The code pice showed be the same amoun checkpoint pr time, but if its way its less
    Private dsKoder As New DataSet

#Region "  Scroll Information -  ctrl W"

    Private ViewSmallColumn As Boolean = False
    Public ScrollControlPage As String = ""

#End Region

#Region "Declare window and mouse functions - ctrl M and inde under windowotod"


    Private NormId1ToDO As String = ""
    Private UpdateSaldiId1s As String = ""

    'Save information with functions from transparent avance on mouse drag 
    Private allPersonWorkRules(,) As String
    Private DragOneFunktionColor As String = ""
    Private DragOneFunktionText As String = ""
    Public DragOneFunktionCode As String = ""
    Private DragOneFunktionStandardCode As String = ""
    Private DragOneFunktion As String = ""
    Private DragOneFunktionGoingOn As Boolean = False
    Private DragOneFunktionFromX As Integer = -1
    Private DragOneFunktionFromY As Integer = -1
    Private DragOneFunktionCopyed As String = ""

    'Heighlight row on showComponents
    Private HeighlightRow As Integer


    Private DGVVerticalOffsetUp As Decimal
    Private DGVVerticalOffsetDown As Decimal
    Private ColDeselected As Boolean = False

    'Show Tooltip when mouse click on Slut cell affected users for changing time
    Private ScollOn As Boolean = False
    Private ShowToolTip As String = ""


#End Region

    ''' <summary>
    ''' InitializeComponent creates the controls and assigns them to the WithEvents fields, which
    ''' wires their Handles-bound event handlers, so this call must finish before any of those
    ''' controls are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
