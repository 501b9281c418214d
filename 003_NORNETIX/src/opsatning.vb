' Designer half of a settings form that owns its child controls and releases them on dispose. It
' declares WithEvents controls, two 14-slot NumericUpDown arrays, and lists of function specs and
' shift profiles. The constructor builds the controls through InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class opsatning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes base disposal run even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox_BFFriBefore As CheckBox
    Friend WithEvents CheckBox_BFMonAfter As CheckBox
    Friend WithEvents CheckBox_BalanceDay As CheckBox
    Friend WithEvents CheckBox_HeavyDuty As CheckBox
    Friend WithEvents Button_PatternRegler As Button
    Friend WithEvents Button_BlockPreferences As Button
    Friend WithEvents Button_Gem As Button
    Friend WithEvents Button_Fortryd As Button
    ''' <summary>
    ''' Bounds 0 to 13 give 14 slots, each Nothing until assigned. Arrays cannot be WithEvents, so
    ''' their events need AddHandler.
    ''' </summary>
    Friend MinCountControls(13) As NumericUpDown
    ''' <summary>
    ''' This array has the same 0 to 13 bounds as MinCountControls.
    ''' </summary>
    Friend MaxCountControls(13) As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBoxFunktion As ComboBox
    Friend WithEvents CheckBox_IndlaesBemanding As CheckBox
    Friend WithEvents Tid1 As TextBox
    Friend WithEvents Tid2 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Button_ConfigureDayGroups As Button
    Friend WithEvents GroupBox_KompetenceNiveau As GroupBox
    Friend WithEvents ListBox_KompetenceNiveau As ListBox
    Friend WithEvents Button_TilfoejKompetenceNiveau As Button
    Friend WithEvents Button_RedigerKompetenceNiveau As Button
    Friend WithEvents Button_SletKompetenceNiveau As Button
    Friend WithEvents Button_FlytKompetenceOp As Button
    Friend WithEvents Button_FlytKompetenceNed As Button
    Friend WithEvents Label_KompetenceInfo As Label
    Friend WithEvents CheckBox_AllowFallback As CheckBox

    ' ====== STATE ======
    Private _Plannr As Integer
    Private Vagter As New List(Of SchedulerModuleV2.FunctionSpec)
    Private Profiler As New List(Of SchedulerModuleV2.VagtProfil)
    ''' <summary>
    ''' This starts as Nothing, so code that reads it must check for that.
    ''' </summary>
    Private AktuelProfil As SchedulerModuleV2.VagtProfil = Nothing
    Private _suppressEvents As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
