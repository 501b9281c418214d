' Defines the administration form for planning rooms, functions, weekday schedules, programmes and
' big-screen display settings, but the only logic here is cleanup and startup. Dispose releases
' the designer component container before handing off to the base form. Form-level fields keep
' their values between event handlers. On Load, one parameterised query filtered by the local key
' fills OpstartCombo, showing each row's Afd and returning its Id1 as SelectedValue; if the query
' returns no DataSet, the combo stays unbound.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AdminPlaner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if disposing the component container
        ' throws, so the form's own handles are still released.
        Try
            ' When disposing is False the call comes from finalization, so managed objects such as
            ' the container must not be touched; components is also Nothing when no
            ' container-backed components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers use Handles clauses on these controls, and Friend lets other
    ''' code in the same assembly reach them directly.
    ''' </summary>
    Friend WithEvents RumOversigtDGV As DataGridView
    Friend WithEvents FunktionListbox As CheckedListBox
    Friend WithEvents NyRumPlan As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Tilpas_lokale As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents RumNavnDGV As DataGridView
    Friend WithEvents Label3 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents OpretLokale As Button
    Friend WithEvents RumKommentar As TextBox
    Friend WithEvents Lokale As TextBox
    Friend WithEvents RetteRum As Button
    Friend WithEvents PanelRetteRum As Panel
    Friend WithEvents GemLokale As Button
    Friend WithEvents RumCancel As Button
    Friend WithEvents PanelNytLokale As Panel
    Friend WithEvents RumOpret As Button
    Friend WithEvents RumCancel2 As Button
    Friend WithEvents PanelRette_Nyt As Panel
    Friend WithEvents PanelRette As Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents CheckAll As CheckBox
    Friend WithEvents Plan As TextBox
    Friend WithEvents LokaleListBox As CheckedListBox
    Friend WithEvents LokaleTilhorerListbox As CheckedListBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Label1 As Label
    Friend WithEvents ManDGV As DataGridView
    Friend WithEvents Label16 As Label
    Friend WithEvents sonDGV As DataGridView
    Friend WithEvents Label15 As Label
    Friend WithEvents lorDGV As DataGridView
    Friend WithEvents Label14 As Label
    Friend WithEvents freDGV As DataGridView
    Friend WithEvents Label13 As Label
    Friend WithEvents torsDGV As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents onsDGV As DataGridView
    Friend WithEvents Label2 As Label
    Friend WithEvents tirsDGV As DataGridView
    Friend WithEvents GemMan As Button
    Friend WithEvents Label17 As Label
    Friend WithEvents GemSon As Button
    Friend WithEvents GemLor As Button
    Friend WithEvents GemFre As Button
    Friend WithEvents GemTor As Button
    Friend WithEvents GemOns As Button
    Friend WithEvents GemTir As Button
    Friend WithEvents RumBox As ListBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Programmer As TabPage
    Friend WithEvents ProgrammerDGV As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Program As TextBox
    Friend WithEvents Personale As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents ArbPlan As ComboBox
    Friend WithEvents Slet_Program As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents OK_Program As Button
    Friend WithEvents Funktion As ComboBox
    Friend WithEvents Lokale1 As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Opret_Nyt_Program As Button
    Friend WithEvents Cancel_program As Button
    Friend WithEvents Redigere_Program As Button
    Friend WithEvents Storskærm As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Opstart_skarm As CheckBox
    Friend WithEvents OpstartCombo As ComboBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents BgFarve As Panel
    Friend WithEvents BgFarve_enkelt As Panel
    Friend WithEvents Rum_fed As CheckBox
    Friend WithEvents Program_fed As CheckBox
    Friend WithEvents bg As Panel
    Friend WithEvents enkeltfarve As Panel
    Friend WithEvents Tidslinie_farve2 As Panel
    Friend WithEvents Tidslinie_farve1 As Panel
    Friend WithEvents Pg_farve As Label
    Friend WithEvents Rum_farve As Label
    Friend WithEvents Farve_enkelt_person As Panel
    Friend WithEvents Navnstr As NumericUpDown
    Friend WithEvents Navnfarve As Panel
    Friend WithEvents Na As Label
    Friend WithEvents Bg_farve_enkelt_person As Panel
    Friend WithEvents Label27 As Label
    Friend WithEvents Tidslinie_farve As Panel
    Friend WithEvents Label26 As Label
    Friend WithEvents Program_tekst_str As NumericUpDown
    Friend WithEvents Rum_tekst_str As NumericUpDown
    Friend WithEvents Program_farve As Panel
    Friend WithEvents Rum_Tekst_farve As Panel
    Friend WithEvents Gem_farvevalg As Button
    Friend WithEvents Navndisplay As GroupBox
    Friend WithEvents Navn As Label
    Friend WithEvents Tekst_uden_pic_fed As CheckBox
    Friend WithEvents Tekst_uden_pic_str As NumericUpDown
    Friend WithEvents Tekst_uden_pic_color As Panel
    Friend WithEvents Label28 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Indsat_personale_fra_funktion As CheckBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Tal_tidslinie As Panel
    Friend WithEvents Tal_tidslinie1 As Label
    Friend WithEvents RessourceListBox As CheckedListBox
    Friend WithEvents RessourceListBox1 As CheckedListBox
    Friend WithEvents Ressourcer As Label

    ''' <summary>
    ''' These counters live at form level, so they keep their values between event handler calls and
    ''' start at 0 when the form is created.
    ''' </summary>
    Dim ListboxOptaget As Integer
    Dim LokaleListboxOptaget As Integer

    ''' <summary>
    ''' No Graphics object is created here, so g stays Nothing until code assigns one; pen1, by
    ''' contrast, is created along with the form as a red pen 3 pixels wide.
    ''' </summary>
    Dim g As System.Drawing.Graphics
    Dim pen1 As New System.Drawing.Pen(Drawing.Color.Red, 3)

    Dim I As Integer
    ''' <summary>
    ''' With a VB upper bound of 100, each of these arrays has 101 slots, indexed 0 to 100, and
    ''' every slot starts as Nothing.
    ''' </summary>
    Dim MyLabel(100) As RadioButton
    Dim Myradio(100) As RadioButton
    Dim Mypic(100) As PictureBox
    Dim Myradioan(100) As String
    Dim adminnr(100) As String
    Dim myradioantal As Integer

    Dim Udfylder_AutoBook_Modul As String = ""

    ''' <summary>
    ''' Work that touches the control fields belongs after InitializeComponent, because they are
    ''' only assigned there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Lists the big-screen views of RumOversigt1, whose Id1 Oversigt opens as OpstartCombo's value.
    ''' </summary>
    Private Sub AdminPlaner_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' If(…, "") substitutes an empty string when the local key is Nothing, so the parameter
        ' always carries a value, and passing it as a parameter keeps the key out of the SQL text.
        ' The result table is named "Oversigt", which is the name used when binding below.
        Dim ds As DataSet = SQL_conV2("SELECT Id1, Afd FROM RumOversigt1 where Lnogle = @Lnogle", "Oversigt", "AdminPlaner Load", {New SqlClient.SqlParameter("@Lnogle", If(ParameterGrouddata.Lokalnogle, ""))})
        ' When no DataSet comes back, the handler leaves OpstartCombo unbound and empty rather
        ' than failing on a missing table.
        If ds Is Nothing Then Exit Sub
        ' The display and value columns are set before DataSource, so the first binding already
        ' uses them. For example, a row with Id1 = 7 and Afd = "Hal A" shows "Hal A", and
        ' selecting it gives SelectedValue 7. If DataSource were set first, the combo would
        ' briefly bind whole DataRowView items, and selection events would see those objects
        ' instead of Id1 values.
        OpstartCombo.DisplayMember = "Afd"
        OpstartCombo.ValueMember = "Id1"
        OpstartCombo.DataSource = ds.Tables("Oversigt")
    End Sub

End Class
