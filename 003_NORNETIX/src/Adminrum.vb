<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Adminrum
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until something assigns it, so any code that disposes through this field has
    ''' to check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are declared WithEvents so that methods can attach to them with a Handles
    ''' clause. Assigning a different control to one of these fields moves those handlers to the new
    ''' control and detaches them from the old one.
    ''' </summary>
    Friend WithEvents AdminTab As TabControl
    Friend WithEvents Rum As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Plandgv1 As DataGridView
    Friend WithEvents Printdgv As DataGridView
    Friend WithEvents Rfdgv As DataGridView
    Friend WithEvents Data As TabPage
    Friend WithEvents datadgv As DataGridView
    Friend WithEvents opdate As Button
    Friend WithEvents Label16 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents dag4 As NumericUpDown
    Friend WithEvents dag2 As NumericUpDown
    Friend WithEvents dag3 As NumericUpDown
    Friend WithEvents dag5 As NumericUpDown
    Friend WithEvents dag6 As NumericUpDown
    Friend WithEvents dag1 As NumericUpDown
    Friend WithEvents dag7 As NumericUpDown
    Friend WithEvents Bemanding1box As GroupBox
    Friend WithEvents Label17 As Label
    Friend WithEvents ToolTip1 As ToolTip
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
    Friend WithEvents Button3 As Button
    Friend WithEvents Label78 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents OtherPlansPanel As Panel
    Friend WithEvents Label79 As Label
    Friend WithEvents OtherplansList As CheckedListBox

    ''' <summary>
    ''' Dim at class level declares Private fields. They belong to one form instance and keep their
    ''' values for as long as that instance lives, so nothing here resets between uses of the same
    ''' form. The Integer fields start at 0. The String, Image and Bitmap fields start as Nothing.
    ''' RumNr and the two-dimensional Navne and Plannavne also start as Nothing, and their bounds
    ''' exist only once an assignment or ReDim creates them, so reading them earlier throws. The
    ''' Image and Bitmap fields hold GDI+ resources, so a value replaced here is freed only when it
    ''' is disposed or collected.
    ''' </summary>
    Dim MaxRows As Integer, RfMaxRows As Integer, Maxplaner As Integer, Navne(,) As String, Plannavne(,) As String, Maxplanerhent As Integer, hentet1 As String,
        hentet2 As String, hentet3 As String, hentet4 As String, img As Image, img1 As Image, bmp As Bitmap, bmp1 As Bitmap, RumNr() As String,
        konflikterDGV_load As String
End Class
