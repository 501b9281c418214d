Partial Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    Friend WithEvents MedPaaDagoversigten As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ShowAsGroup As CheckBox
    Friend WithEvents SpcKomEnsAlleDage As CheckBox
    Friend WithEvents ComboFL6 As ComboBox
    Friend WithEvents ComboFL5 As ComboBox
    Friend WithEvents ComboFL4 As ComboBox
    Friend WithEvents ComboFL3 As ComboBox
    Friend WithEvents ComboFL2 As ComboBox
    Friend WithEvents ComboFL1 As ComboBox
    Friend WithEvents ComboFL0 As ComboBox
    Friend WithEvents UligePanel As Panel
    Friend WithEvents Label71 As Label
    Friend WithEvents ComboFU0 As ComboBox
    Friend WithEvents ComboFU1 As ComboBox
    Friend WithEvents ComboFU6 As ComboBox
    Friend WithEvents ComboFU2 As ComboBox
    Friend WithEvents ComboFU5 As ComboBox
    Friend WithEvents ComboFU3 As ComboBox
    Friend WithEvents ComboFU4 As ComboBox
    Friend WithEvents SpcKomEnsUger As CheckBox
    Friend WithEvents Label76 As Label
    Friend WithEvents LigeEnsAlleDage As Panel
    Friend WithEvents UligeEnsAlleDage As Panel
    Friend WithEvents Label77 As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label82 As Label
    Friend WithEvents Label81 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents Label79 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents MaxFarve As PictureBox
    Friend WithEvents FunktionKompetencestyrendePanel As Panel
    Friend WithEvents Label85 As Label
    Friend WithEvents FunktionListBox1 As CheckedListBox
    Friend WithEvents EjFjernPanel As Panel
    Friend WithEvents Label92 As Label
    Friend WithEvents Label91 As Label
    Friend WithEvents Label90 As Label
    Friend WithEvents Label89 As Label
    Friend WithEvents Label88 As Label
    Friend WithEvents Label87 As Label
    Friend WithEvents Label86 As Label
    Friend WithEvents Ej6 As CheckBox
    Friend WithEvents Ej5 As CheckBox
    Friend WithEvents Ej4 As CheckBox
    Friend WithEvents Ej3 As CheckBox
    Friend WithEvents Ej2 As CheckBox
    Friend WithEvents Ej1 As CheckBox
    Friend WithEvents Ej0 As CheckBox
    Friend WithEvents Label93 As Label
    Friend WithEvents ToolTip1 As ToolTip

End Class
