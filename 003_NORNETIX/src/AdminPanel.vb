' Declares the controls and fields of a Windows Forms administration window, along with the
' cleanup that runs when the form is disposed. Each control field is declared WithEvents, so event
' handlers elsewhere in the partial class can attach to them through Handles clauses. Several
' plain fields hold form-level state, such as arrays, connection text, progress and flags. Dispose
' first releases the designer's component container and then always calls the base Form disposal.
Imports System.Deployment.Application
Imports Calendar.DayView
Imports System.Int32
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports EasyByte
Imports Independentsoft.Exchange
Imports Microsoft.IdentityModel.JsonWebTokens
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports System.Windows.Forms
Imports System.Security
Imports System.DirectoryServices
Imports System.Security.Principal

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the non-visual components registered with the form. Dispose checks it for Nothing, so
    ''' the form still disposes cleanly when nothing was ever added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents means that assigning a new control to this field detaches any Handles-bound
    ''' handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents login As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TreeView2 As TreeView
    Friend WithEvents LoadTreviewn As Button
    Friend WithEvents SaveTreeview As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread. Controls such as
    ''' ProgressBar1 should therefore be updated only from its ProgressChanged or RunWorkerCompleted
    ''' handlers, which are raised on the UI thread's context.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Button5 As Button
    Friend WithEvents DataGridView5 As DataGridView
    Friend WithEvents Label3 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents AdgangDGV As DataGridView
    Friend WithEvents NybrugerAdgangknap As Button
    Friend WithEvents AlleAdgangDGV As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GemProperty As Button
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents PropertyGrid1 As PropertyGrid
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Label2 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Longodkend As DataGridView
    Friend WithEvents NybrugerLonknap As Button
    Friend WithEvents AlleLonGodgend As DataGridView
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Button6 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents InstCSV As ComboBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents H1 As Label
    Friend WithEvents H2 As Label
    Friend WithEvents H3 As Label
    Friend WithEvents HC3 As Label
    Friend WithEvents HC2 As Label
    Friend WithEvents HC1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button7 As Button
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents LH2 As Label
    Friend WithEvents LHC3 As Label
    Friend WithEvents LH1 As Label
    Friend WithEvents LHC2 As Label
    Friend WithEvents LH3 As Label
    Friend WithEvents LHC1 As Label
    Friend WithEvents LoadRegion As Label
    Friend WithEvents LoadAfd As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Til As TextBox
    Friend WithEvents Fra As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents DateTimePickerEnd As DateTimePicker
    Friend WithEvents DateTimePickerStart As DateTimePicker
    Friend WithEvents ComboInst As ComboBox
    Friend WithEvents Button8 As Button
    Friend WithEvents ComboboxCase As ComboBox
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents DGVInfomodul As DataGridView
    Friend WithEvents NyInfoModulknap As Button
    Friend WithEvents DGVInfomodulAll As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents SogInfo As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents SletAnsættelse As Button
    Friend WithEvents AfbrydAnsattelse As Button
    Friend WithEvents GemAnsattelse As Button
    Friend WithEvents DateTimePickerAnsatTil As DateTimePicker
    Friend WithEvents DateTimePickerAnsatFra As DateTimePicker
    Friend WithEvents AndreMedarbejderId1 As TextBox
    Friend WithEvents InstBox As TextBox
    Friend WithEvents Button9 As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents InstCSV_Godkender As ComboBox
    Friend WithEvents Button10 As Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents PerformanceDateEnd As DateTimePicker
    Friend WithEvents PerformanceDateStart As DateTimePicker
    Friend WithEvents PerformanceButton As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents ButtonNyPlan As Button
    Friend WithEvents Adminer As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents AfdGodkend As Button
    Friend WithEvents AI As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Tmpl As Button
    ''' <summary>
    ''' Fields declared with Dim at class level are Private to AdminPanel. Their values start as
    ''' Nothing, 0 or False until some code assigns them.
    ''' </summary>
    Dim AllInst As String
    ''' <summary>
    ''' These Public fields can be read or set by any code holding a reference to the form.
    ''' AllLicens stays Nothing until an array is assigned, so callers must check for that before
    ''' indexing.
    ''' </summary>
    Public AllLicens() As String
    Public Conn2 As String
    Public Lnogle As String
    Dim contextMenuSuper As Object
    Dim parentNode As TreeNode
    ''' <summary>
    ''' Because this field is Shared, one value is shared by every AdminPanel instance. Opening a
    ''' second panel therefore sees and overwrites the same selected index.
    ''' </summary>
    Shared selectedNode As Integer
    Dim ProgressValue As Integer
    Dim AllAfsCodeforDGV() As String
    Dim AllTjnrDGV() As String
    ''' <summary>
    ''' Both flags start False. Any code that reads them before they are set gets False, not an
    ''' unknown state.
    ''' </summary>
    Dim _createPlansChecked As Boolean
    Dim _canCreatePlans As Boolean

    ''' <summary>
    ''' Marks the method as non-user code, so the debugger steps over it instead of stopping inside
    ''' it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, the call comes from finalization, and managed components
            ' must not be touched. AndAlso skips the Nothing test entirely in that case.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Form releases its handle and child controls even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
