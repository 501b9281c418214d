' Holds the state of a Windows Forms window: its controls, grid and chart objects, seven-slot
' weekday arrays, mouse and drag tracking values, and many Shared fields that keep a single value
' across every instance of the form. Fields declared with New or an initializer exist from the
' start, Shared ones once per type and instance ones with each form. The others stay Nothing or
' zero until other code assigns them. Dispose frees the designer component container before the
' base form runs its own cleanup, and GetInputState exposes a Windows input-queue check.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Plan_new
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list: its timers stop with the form.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose (disposing True) and only if
            ' the designer created one; a finalizer call skips it.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these menu items and the button through Handles clauses,
    ''' and the handlers follow the field when it is reassigned.
    ''' </summary>
    Friend WithEvents RapporterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button4 As Button
    Friend WithEvents AutoplanToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NormperiodeOpgørelseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProjektNrAdminToolStripMenuItem As ToolStripMenuItem

    Private pillDato As PillDateNavigator
    Private pillUgeIndikator As PillWeekIndicator
    Private pillTyper As PillIconButton
    Private pillRefresh As PillIconButton
    Private pillFordel As PillFordelButton
    Private pillSog As PillSearchBox
    Private modernProgress As ModernProgressBar
    Private pillOversigt As PillIconButton

    ''' <summary>
    ''' Being WithEvents, its Tick can be handled with a Handles clause. It is Nothing until
    ''' assigned.
    ''' </summary>
    Friend WithEvents _typePanelHideTimer As System.Windows.Forms.Timer
    Private LimitedAccess As Boolean
    Private toggleFremmodte As ToggleSwitch
    Private modernTextBox4 As Panel
    Private modernTextBox4Label As Label
    Private pillUpload As PillIconButton
    Private Sorter As String
    ''' <summary>
    ''' Starts at -1, which is outside the 0-based row range of a DataGridView, so no real row
    ''' matches until a row index is stored.
    ''' </summary>
    Private HighlightFunktionRow As Integer = -1
    Private ShowIcon As Boolean


    ''' <summary>
    ''' Shared fields like this belong to the type, so every Plan_new instance and any other code
    ''' reading Plan_new.Outlookaftaler sees the same array.
    ''' </summary>
    Public Shared Outlookaftaler() As String
    Private Rette_efter_vist_koder_Datagridview2 As String
    Public Shared plannr As Integer
    Private constring As String
    Public Shared Allemaxnavnid1 As Integer
    ''' <summary>
    ''' VB array bounds are upper bounds, so navne(6) has seven elements, indices 0 to 6.
    ''' </summary>
    Private navne(6) As String
    Public Shared Maxnavnid1 As Integer
    Private timertickvalue As Integer
    Public Forespoergsel As String

    Public VikarModul As Boolean
    Public Shared Maxgridrow As Integer

    Public Shared Folder As String
    Public Shared Planfolder As String
    Public Shared Plannavn As String

    Public Shared OversigtSort As String

    Public Shared Aendrefelt_gem_ej As Boolean

    Public Shared OpenAbsence(,) As String
    Private tjek As Integer

    Public Shared NormTimerAdminDS As System.Data.DataSet
    Private SortI_Fravaer As String
    Private myDate As DateTime
    ''' <summary>
    ''' One entry per weekday; AllePaaPlan(7) collects every name on the plan.
    ''' </summary>
    Private arbtilbage(6) As String
    ''' <summary>
    ''' Each of these weekday arrays has seven slots, 0 to 6.
    ''' </summary>
    Private arbtilbageid(6) As String
    Private arb(6) As String
    Private paArb(6) As String
    Private paArbid(6) As String
    Private Vikar(6) As String
    ''' <summary>
    ''' Upper bound 7 gives eight elements, one more than the weekday arrays beside it.
    ''' </summary>
    Private AllePaaPlan(7) As String
    Private AlleLedige(6) As String
    Public Shared Rest_tid__registrere_over_antal_minutter As Integer
    Public Shared LogoutTime As Integer
    Public NormParameter As Norm.NormParameter

    'LOG AND CHECK plan

    Public Shared ErrorColorConflikt As Color
    Public Shared ErrorColorSearch As Color
    Public Shared ErrorColorVikar As Color
    Public Shared ErrorColorWrongTime As Color
    Public Shared ErrorColorUnknow As Color
    Public Shared ErrorColorOffTime As Color
    Public Shared ErrorColorFerie As Color
    Public Kommune As Boolean
    Private watchmappe As String
    Private u As Integer
    Private plancopy As Integer
    Private startupcheck As Integer
    Private font1 As Font


    Private Currentx As Integer
    Private Blaamangler As Integer
    Private HideFunctionDatagridview1 As Boolean


    Private Load_end As String

    Private _sQL_forsporgsel As System.Data.DataSet

    Private ShowFSHColumn As Boolean

    ''' <summary>
    ''' Created with New, so unlike the DataSet fields below it is never Nothing after construction.
    ''' </summary>
    Private dsAllPlanAdmin As New System.Data.DataSet

    Private dsbrugerallenavn As System.Data.DataSet
    Public dsbrugernavn As System.Data.DataSet
    Private ds3Kompetencer As System.Data.DataSet
    Public PlanOversigtCountds3 As System.Data.DataSet

    Private AktivFremmode As String
    Private ShowTextIconFromWishplan As Boolean

    Private TimerBringMeToFrontTick As Integer

    Private VagterTilSalg() As VagterTilsalgStructure

    Public Inst As String
    Public AfdCode As String
    Private _point As Point

    Private SharedPlanToOtherLicens As String
    Public Afbryd_indsattelse As Integer
    Public Shared Send_besked_til_bruger_ved_andring_dage_for As Integer
    ''' <summary>
    ''' Bounds 4000, 10 and 1 give 4001 × 11 × 2 = 88,022 string slots. All start as Nothing and are
    ''' allocated once for the type, shared by every instance.
    ''' </summary>
    Public Shared allenavn(4000, 10, 1) As String
    ''' <summary>
    ''' Seven rows (0 to 6) by two columns (0 to 1).
    ''' </summary>
    Public Shared Helligdage(6, 1) As String
    Public Shared Hvem_er_ansat_denne_dag_ID(6) As String
    Public Shared Hvem_Andret_Denne_Dag(6) As String
    Public Shared Rest_tid_accepteret(6) As String
    Public Shared Vikar_koder(6) As String
    Public Shared Tilbage_I_dagvagt_som_ikke_er_fordelt(6) As String
    ''' <summary>
    ''' Upper bound 20 gives 21 elements.
    ''' </summary>
    Private NorneTix_Koder3uger(20) As String
    Public Shared CheckInCodes As String = ""
    ''' <summary>
    ''' One Label object shared by all instances. A Windows Forms control can sit in only one
    ''' parent's Controls collection at a time, so adding it to a second form moves it there.
    ''' </summary>
    Public Shared Symbol_text As New System.Windows.Forms.Label()
    Public Shared exchange_ListBox As New myListBox1()
    Public Shared ShowCodeAndPay As Boolean = False
    Public Shared SortCellByTime As Boolean = False
    Public Shared Kontrol_New As Boolean = False
    Public Shared TaelSomAndenDag As String = ""
    Public Shared OnskePlanActive As Boolean = False
    Public Shared AutoPlan As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, so readers must test for Nothing before use.
    ''' </summary>
    Public Shared DsUgeplanAdmin As DataSet = Nothing
    ''' <summary>
    ''' Created once for the type, so tables added here persist across form instances until removed.
    ''' </summary>
    Public Shared dsVagterTilSalg As DataSet = New DataSet
    Public Shared dsVagterTilSalgTilbudt As DataSet = New DataSet
    Dim dsWishPlanTekst As DataSet
    Public CommentParameter As New List(Of String())
    Public Shared MaxRowsDGV As Integer
    Public Shared copy_dgv As DataGridView
    Public Shared copy_datestart As DateTimePicker
    ''' <summary>
    ''' Evaluated once when the type's Shared fields are initialised. It keeps that day's value
    ''' across midnight and across later forms unless reassigned.
    ''' </summary>
    Public Shared planDat As String = DatoHelper.datotodate(Today)
    Public Shared AlleGrupper As ArrayList
    Public Shared CheckEjKomp As Boolean
    Public Shared FaaKompetencerFordelProcent As String = ""
    Public Shared FlexParameter As String = ""
    Public Shared Norm_Id1 As String
    ''' <summary>
    ''' A fresh grid for each form instance. It is not placed on the form by this declaration.
    ''' </summary>
    Public dgvData As New DataGridView
    Public dgvdata_label_gem As New Label
    Public Udfylder_dgvData As Boolean
    Public contextMenuFor_dgvdata As New ContextMenu
    Dim copy_Hvem_er_ikke_indsat_box_dgv As New DataGridView
    Public Shared AllSendSalary As String = ""
    Public Shared CheckInCard As Boolean = False
    Public Shared FaaKompetencerEjIndsaette As String = ""
    Public IdWithSymbol As String = ""
    Public Lukket_rum_farve As String = ""
    Public Shared NoShowComponentsPlan As String = ""
    Public Shared NonCodesWeekendsHolydays As String = ""
    Public OpenRullePlan As Boolean
    Public PlanAfdCode As String
    Public PlanInst As String
    Public RoomPlan As Boolean
    Public Shared SendMessageOnlyAccepted As Boolean = False
    Public Shared StregdagEfterVagt As String = ""
    Public Shared VisAntalICelle As Boolean = False
    Public Shared VisNonKompetence As Boolean = False
    Public plandato As String = ""

    Public UpdateFromOversigt_True_False As Boolean

    ''' <summary>
    ''' Declared without As, so the field's type is Object and member calls on it are resolved late,
    ''' at run time.
    ''' </summary>
    Private contextMenuForColumn1 = New ContextMenu()
    ''' <summary>
    ''' Not WithEvents, so the chart's events need AddHandler. Plan_Load adds it to the form.
    ''' </summary>
    Public Chart2 As New System.Windows.Forms.DataVisualization.Charting.Chart
    ''' <summary>
    ''' Legend, area and series are created per instance but not attached to Chart2 here.
    ''' </summary>
    Private Legend1 As New System.Windows.Forms.DataVisualization.Charting.Legend
    Private ChartArea1 As New System.Windows.Forms.DataVisualization.Charting.ChartArea
    Private Series1 As New System.Windows.Forms.DataVisualization.Charting.Series

    Public Shared rowx As Integer
    Public Shared rowy As Integer
    Private Loadplan As Boolean
    ''' <summary>
    ''' A new Stopwatch is stopped with zero elapsed time until Start is called.
    ''' </summary>
    Public StopWatch As New Stopwatch
    Public Plan_Week_StopWatch As String
    Public StopWatch_tag As String
    Public StopWatchCheckpointNumbers As Integer


    Private Cell_after_change As String
    Private Cell_before_change As String
    Private Cell_before_change_NR As String

    ''' <summary>
    ''' These lists are Nothing until assigned, so adding to them first requires creating them.
    ''' </summary>
    Private Dagvager_fordelt_traad As System.Collections.Generic.List(Of Object)
    Private Tjek_traad As System.Collections.Generic.List(Of Object)
    Private OptaellingAfFunktionerPersonale_Traad As System.Collections.Generic.List(Of Object)
    Public Shared copy_plannr As String
    Public Shared Back_color_cell As String

    Public Shared ToolTipText As String
    Public Shared Copy_ExchangeAppUserRapport As String
    Public Shared DGV1 As DataGridView

    Private ArrowChangeWeek As Boolean
    Private NewTimelonnedeIsMaked As Boolean

    ''' <summary>
    ''' The WebClient is Nothing until assigned. Handles clauses on its events take effect once an
    ''' instance is stored here.
    ''' </summary>
    Friend WithEvents client As System.Net.WebClient

    Private Udfylder_datagridview2 As String

    Private tooltip_row As Integer
    Private tooltip_col As Integer

    Private Exchange_pic As Image
    Public Exchange_pos As String

    Public Symbol_pos As String
    Public SymbolInsertet As String
    Private cellpainting As Boolean
    Public AllowCellPainting As Boolean

    Private AlleArbejdsKonflikter As String
    Private AlleArbejdsKonflikterDagen() As String
    Private DecimalTal As Integer

    ''' <summary>
    ''' Bounds 900 and 51 give 901 × 52 = 46,852 string slots, allocated with every form instance.
    ''' </summary>
    Private Id1_Timer(900, 51) As String
    Private tick As Integer


    ''' <summary>
    ''' Mouse button state and the last position, kept between mouse events.
    ''' </summary>
    Private _mousedown As Boolean
    Private _mousepos As Point

    Private MTT_Enkelt_view() As String
    Private ViewMode As String

    Dim dgv_one_week_more As Button

    Dim dgv_one_week_Early As Button
    Dim dgv_Close As Button
    Dim dgvdata_label As Label

    Public I_gang_med_indsættelse As Boolean


    Private Id1_Over As Integer
    Private Id1_Over_X As Integer
    Private Id1_Over_Y As Integer

    Private Ini_over As String
    Private Tekst_Efter_Ini As String

    Private Ini_start_char As Integer

    Private Data_mousedown As Boolean

    Private Drag_and_drop As Boolean
    Private drag_dropleft As Boolean
    Private drag_dropright As Boolean


    Private Indsat_Ini_efter_CharIndex As Integer

    Private Start_move_mouse_x As Integer
    Private Start_move_mouse_y As Integer

    Private dragdrop2_x As Integer
    Private ScrollDGV_when_move_from_top As Boolean

    Private XY_MouseMove_Update As String

    Friend IforholdStartUge As Integer

    Friend IforholdSlutUge As Integer

    Private AllowPaintPrint As Boolean

    Private bitmap As Bitmap

    Private PrintdgvHidden As String
    Private PrintdgvHiddenUsed As String
    Private PrintdgvNow As String
    Private TextInField As String
    Private NumberOfLines As Integer
    Private _handlersAddedToTextbox As Boolean

    ''' <summary>
    ''' Windows GetInputState returns nonzero when mouse-button or keyboard messages are waiting in
    ''' the calling thread's queue. It takes no arguments, so Ansi marshalling has no effect on it.
    ''' </summary>
    Public Declare Ansi Function GetInputState Lib "user32" () As Integer
End Class
