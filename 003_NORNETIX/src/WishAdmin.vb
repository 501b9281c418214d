' Declares every control and a small set of state fields for an administration form built on
' System.Windows.Forms.Form. The form uses tab pages, data grids, date pickers, per-day number
' inputs, checked lists and paired forward and back buttons. Each control sits in a Friend
' WithEvents field, so a method in the class that names the field in a Handles clause is attached
' to that control's events, and assigning a new object to the field moves those handlers to it.
' Friend access lets any code in the same assembly reach the controls directly. The
' DesignerGenerated attribute marks the class as owned by the Windows Forms designer, which
' rewrites these declarations when the form is edited visually, so hand edits here can be
' overwritten.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WishAdmin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UdgaaetFunktioner As System.Windows.Forms.CheckBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Opretny As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Despite its name, this field holds a TabControl, not a TabPage; the TabPage fields are the
    ''' separate page objects.
    ''' </summary>
    Friend WithEvents Tabpage As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Gem2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Gem1 As System.Windows.Forms.Button
    Friend WithEvents Navn As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' DateTimePicker.Value carries a time of day as well as a date, so comparing datefra with
    ''' datetil compares full date-times unless the time part is removed first.
    ''' </summary>
    Friend WithEvents datefra As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents datetil As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents MF As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ColorDialog is a component, not a visible control; ShowDialog returns a DialogResult, and
    ''' the chosen colour is read from its Color property only after an OK result.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so storing it in an Integer needs a conversion, and
    ''' setting Value from code outside Minimum to Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents Max1Interval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Bemanding1box As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' dag1 to dag7 are seven NumericUpDown fields declared in the order 7, 4, 2, 3, 5, 6, 1, so
    ''' declaration order says nothing about screen order or numbering.
    ''' </summary>
    Friend WithEvents dag7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dag4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dag2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dag3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dag5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dag6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dag1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' RadioButtons that share a parent container clear each other automatically, so EnUge and
    ''' ToUger only act as a pair if they are placed in the same container.
    ''' </summary>
    Friend WithEvents EnUge As System.Windows.Forms.RadioButton
    Friend WithEvents ToUger As System.Windows.Forms.RadioButton
    Friend WithEvents Bemanding2box As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' Uge2Dag1 to Uge2Dag7 repeat the dag1 to dag7 set of seven inputs, declared in the same mixed
    ''' order.
    ''' </summary>
    Friend WithEvents Uge2Dag7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Uge2Dag1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents OverBook As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButton1 to RadioButton3 here and RadioButton4 further down only exclude one another
    ''' when they share a parent container.
    ''' </summary>
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A CheckedListBox tracks checked state per item index, so code reading the user's choice
    ''' should use CheckedItems or CheckedIndices rather than SelectedItem.
    ''' </summary>
    Friend WithEvents CheckedListIndsaetFunctioner As System.Windows.Forms.CheckedListBox
    Friend WithEvents contextMenuForColumn2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Rækkefølge As System.Windows.Forms.TabPage
    Friend WithEvents Printdgv As System.Windows.Forms.DataGridView
    Friend WithEvents Down1 As System.Windows.Forms.Button
    Friend WithEvents Up1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Kodning As System.Windows.Forms.TabPage
    Friend WithEvents Kode7 As System.Windows.Forms.Label
    Friend WithEvents Kode6 As System.Windows.Forms.Label
    Friend WithEvents Kode5 As System.Windows.Forms.Label
    Friend WithEvents Kode4 As System.Windows.Forms.Label
    Friend WithEvents Kode3 As System.Windows.Forms.Label
    Friend WithEvents Kode2 As System.Windows.Forms.Label
    Friend WithEvents Kode1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DGVKoder As System.Windows.Forms.DataGridView
    Friend WithEvents AllwaysLock As System.Windows.Forms.CheckBox
    Friend WithEvents Se As System.Windows.Forms.TabPage
    Friend WithEvents Kompetence As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    ''' <summary>
    ''' ComboBoxMedarbejder is a CheckedListBox, not a ComboBox, so its entries are read through
    ''' Items and CheckedItems, and it has no Text-based selection as a combo box does.
    ''' </summary>
    Friend WithEvents ComboBoxMedarbejder As System.Windows.Forms.CheckedListBox
    Friend WithEvents GrupperCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents OverenskomstCombo As System.Windows.Forms.CheckedListBox
    Friend WithEvents VisesForAlle As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Ubegraenset As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ''' <summary>
    ''' Naste1 to Naste7 are seven buttons and Tilbage1 to Tilbage6 are six, so the two sets are not
    ''' matched one to one.
    ''' </summary>
    Friend WithEvents Naste1 As System.Windows.Forms.Button
    Friend WithEvents Naste2 As System.Windows.Forms.Button
    Friend WithEvents Naste3 As System.Windows.Forms.Button
    Friend WithEvents Naste4 As System.Windows.Forms.Button
    Friend WithEvents Naste5 As System.Windows.Forms.Button
    Friend WithEvents Naste6 As System.Windows.Forms.Button
    Friend WithEvents Naste7 As System.Windows.Forms.Button
    Friend WithEvents Tilbage1 As System.Windows.Forms.Button
    Friend WithEvents Tilbage2 As System.Windows.Forms.Button
    Friend WithEvents Tilbage3 As System.Windows.Forms.Button
    Friend WithEvents Tilbage4 As System.Windows.Forms.Button
    Friend WithEvents Tilbage5 As System.Windows.Forms.Button
    Friend WithEvents Tilbage6 As System.Windows.Forms.Button
    Friend WithEvents Diffmodetider As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFreeCode As System.Windows.Forms.TextBox
    Friend WithEvents KoderFraNornetix As System.Windows.Forms.Label
    ''' <summary>
    ''' From here on, type names are unqualified, so they resolve through the namespace imports in
    ''' effect for the file; changing those imports can change which Panel or Label type is meant.
    ''' </summary>
    Friend WithEvents PanelAutoOpdater As Panel
    Friend WithEvents Label38 As Label
    Friend WithEvents CheckBoxColor As CheckBox
    Friend WithEvents CheckBoxAntal As CheckBox
    Friend WithEvents CheckBoxText As CheckBox
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' Identifiers with letters such as æ are valid Visual Basic names and must be spelled exactly
    ''' this way in any Handles clause or reference.
    ''' </summary>
    Friend WithEvents ComboBoxVælgFunktion As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CheckBoxColor2 As CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CheckBoxAntal2 As CheckBox
    Friend WithEvents Farvelaast1 As Label
    Friend WithEvents Farvelaast2 As Label
    ''' <summary>
    ''' TabCtlHidden is a second TabControl, separate from the one held in the Tabpage field.
    ''' </summary>
    Friend WithEvents TabCtlHidden As TabControl
    Friend WithEvents OverforeGroupBox As GroupBox
    Friend WithEvents GroupBoxTilFra As GroupBox
    Friend WithEvents CheckedListCount As CheckedListBox
    Friend WithEvents CheckedboxSammentael As CheckBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Break As PictureBox
    Friend WithEvents FrezeOptael As CheckBox
    Friend WithEvents Label40 As Label
    Friend WithEvents ShortNametext As TextBox
    Friend WithEvents OverforeTextAutomatiskCheckBox As CheckBox
    Friend WithEvents CheckBoxOverforeKunHvisTekstEfterPerson As CheckBox
    ''' <summary>
    ''' These seven CheckBox fields are independent; unlike radio buttons, checking one never clears
    ''' another, so any combination of them can be checked.
    ''' </summary>
    Friend WithEvents SondagLaast As CheckBox
    Friend WithEvents LordagLaast As CheckBox
    Friend WithEvents FredagLaast As CheckBox
    Friend WithEvents TorsdagLaast As CheckBox
    Friend WithEvents OnsdagLaast As CheckBox
    Friend WithEvents TirsdagLaast As CheckBox
    Friend WithEvents Mandaglaast As CheckBox
    Friend WithEvents TransfereHeadline As CheckBox
    Friend WithEvents TransfereAlso As CheckedListBox
    Friend WithEvents Label41 As Label
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents Label42 As Label
    Friend WithEvents ComboBoxImprortTextFlet As ComboBox
    Friend WithEvents OmkodningLabel As Label
    Friend WithEvents OmkodningTextBox As TextBox

    ''' <summary>
    ''' Dim at class level makes this field Private to the form, and it starts as False until code
    ''' assigns it.
    ''' </summary>
    Dim Loading_Form As Boolean
    ''' <summary>
    ''' Private Integer that starts at 0 until it is assigned.
    ''' </summary>
    Dim AdminId1 As Integer
    ''' <summary>
    ''' CurrentId1 is Public, so code outside the form can read and set it. Until it is assigned it
    ''' holds 0, and this field alone cannot tell 0 apart from an unset value.
    ''' </summary>
    Public CurrentId1 As Integer
    ''' <summary>
    ''' Private Boolean that starts as False.
    ''' </summary>
    Dim Udfylder As Boolean
End Class
