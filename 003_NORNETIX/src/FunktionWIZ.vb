' Declares the fields of a tabbed Windows Forms wizard: buttons, text boxes, date pickers, check
' boxes, radio buttons, combo and list boxes, a grid and many NumericUpDown spinners, most of them
' with Label fields next to them. Each control field is declared WithEvents, so handlers in other
' partial declarations of the class can bind to it with Handles clauses. The fields stay Nothing
' until code creates and assigns the controls. A few private integers and two timers in the
' Variables region hold state that the form's event handlers share. The DesignerGenerated
' attribute lets the VB compiler supply a constructor that calls InitializeComponent when the
' class declares none.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A WithEvents field rewires its Handles-bound handlers on every assignment: giving it a new
    ''' control detaches them from the old control and attaches them to the new one, and assigning
    ''' Nothing leaves them attached to nothing.
    ''' </summary>
    Friend WithEvents Opretny As Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Label14 As Label
    Friend WithEvents Tlf As TextBox
    Friend WithEvents Naste2 As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents datetil As DateTimePicker
    Friend WithEvents datefra As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Kl As TextBox
    Friend WithEvents Navn As TextBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Print As CheckBox
    Friend WithEvents Button2 As Button
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents ToUger As RadioButton
    Friend WithEvents EnUge As RadioButton
    Friend WithEvents Bemanding2box As GroupBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Uge2Dag7 As NumericUpDown
    Friend WithEvents Label21 As Label
    Friend WithEvents Uge2Dag4 As NumericUpDown
    Friend WithEvents Label22 As Label
    Friend WithEvents Uge2Dag2 As NumericUpDown
    Friend WithEvents Label23 As Label
    Friend WithEvents Uge2Dag3 As NumericUpDown
    Friend WithEvents Label24 As Label
    Friend WithEvents Uge2Dag5 As NumericUpDown
    Friend WithEvents Label25 As Label
    Friend WithEvents Uge2Dag6 As NumericUpDown
    Friend WithEvents Label26 As Label
    Friend WithEvents Uge2Dag1 As NumericUpDown
    Friend WithEvents Bemanding1box As GroupBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents dag7 As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents dag4 As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents dag2 As NumericUpDown
    Friend WithEvents Label10 As Label
    Friend WithEvents dag3 As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents dag5 As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents dag6 As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents ComboBoxGrupper As ComboBox
    Friend WithEvents Bold As CheckBox
    Friend WithEvents Label94 As Label
    Friend WithEvents Label95 As Label
    Friend WithEvents DifAntal As CheckBox
    Friend WithEvents DifantalBox1 As GroupBox
    Friend WithEvents dag7Max As NumericUpDown
    Friend WithEvents dag4Max As NumericUpDown
    Friend WithEvents dag2Max As NumericUpDown
    Friend WithEvents dag3Max As NumericUpDown
    Friend WithEvents dag5Max As NumericUpDown
    Friend WithEvents dag6Max As NumericUpDown
    Friend WithEvents dag1Max As NumericUpDown
    Friend WithEvents Label96 As Label
    Friend WithEvents DifantalBox2 As GroupBox
    Friend WithEvents Label97 As Label
    Friend WithEvents Uge2Dag7Max As NumericUpDown
    Friend WithEvents Uge2Dag4Max As NumericUpDown
    Friend WithEvents Uge2Dag2max As NumericUpDown
    Friend WithEvents Uge2Dag3Max As NumericUpDown
    Friend WithEvents Uge2Dag5Max As NumericUpDown
    Friend WithEvents Uge2Dag6Max As NumericUpDown
    Friend WithEvents Uge2Dag1max As NumericUpDown
    Friend WithEvents KunPlanlagger As CheckBox
    Friend WithEvents CheckedListCount As CheckedListBox
    Friend WithEvents CheckedboxSammentael As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label98 As Label
    Friend WithEvents LookBackDays As NumericUpDown
    Friend WithEvents Kortnavn As TextBox
    Friend WithEvents Label99 As Label
    Friend WithEvents Sorter2 As RadioButton
    Friend WithEvents Sorter1 As RadioButton
    Friend WithEvents Printdgv2 As DataGridView
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents ShowCommentFieldNews As CheckBox
    Friend WithEvents gem As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents FordelLigeligtDage As CheckBox
    Friend WithEvents ConvertImportCode As CheckBox
    Friend WithEvents ProdLabel As Label
    Friend WithEvents ProdNummer As TextBox
    Friend WithEvents infoListBox As CheckedListBox
    Friend WithEvents Label100 As Label

#Region "Variables"
    ''' <summary>
    ''' Dim at class level makes these fields Private, so only code in FunktionWIZ's partial
    ''' declarations can read or set them, and each starts at 0 until assigned.
    ''' </summary>
    Dim AdminId1 As Integer
    Dim Gruppenr As Integer
    Dim Nr As Integer
    Dim Hoejste_NR As Integer
    ''' <summary>
    ''' The initializer runs once per form instance during construction, so plannr keeps the value
    ''' Plan_new.plannr had when this form was created; a later change there is not seen here unless
    ''' code reassigns plannr.
    ''' </summary>
    Dim plannr As Integer = Plan_new.plannr
    ''' <summary>
    ''' Like the controls, the timers are WithEvents, so their Tick handlers can bind with Handles
    ''' clauses; a timer raises Tick only while it is enabled.
    ''' </summary>
    Friend WithEvents TimerInc As Timer
    Friend WithEvents TimerDec As Timer
#End Region

End Class
