Partial Class frmAutoroasterSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents dgvTransfer As DataGridView
    Private WithEvents btnTilfoej As Button
    Private WithEvents btnFjern As Button

    Private nudWeekendBlock As NumericUpDown
    Private nudFreeFromHeavy As NumericUpDown
    Private nudMaxKonsekutive As NumericUpDown
    Private nudFairnessWeeks As NumericUpDown
    Private cboWeekendCode As ComboBox

    Private WithEvents btnGem As Button
    Private WithEvents btnAnnuller As Button

End Class
