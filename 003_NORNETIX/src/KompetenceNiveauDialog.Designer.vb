Partial Public Class KompetenceNiveauDialog
    Inherits Form

#Region "Controls"
    Private WithEvents ComboBox_Kompetence As ComboBox
    Private WithEvents NumericUpDown_Antal As NumericUpDown
    Private WithEvents Label_Kompetence As Label
    Private WithEvents Label_Antal As Label
    Private WithEvents Button_OK As Button
    Private WithEvents Button_Cancel As Button
#End Region

#Region "Initialize Component"
    Private Sub InitializeComponent()
        ' Form properties
        Me.Text = "Vælg kompetence og antal"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New Size(400, 180)

        ' Label - Kompetence
        Me.Label_Kompetence = New Label()
        Me.Label_Kompetence.Text = "Kompetence:"
        Me.Label_Kompetence.Location = New Point(20, 20)
        Me.Label_Kompetence.Size = New Size(100, 20)
        Me.Controls.Add(Me.Label_Kompetence)

        ' ComboBox - Kompetence
        Me.ComboBox_Kompetence = New ComboBox()
        Me.ComboBox_Kompetence.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBox_Kompetence.Location = New Point(130, 18)
        Me.ComboBox_Kompetence.Size = New Size(240, 25)
        Me.Controls.Add(Me.ComboBox_Kompetence)

        ' Label - Antal
        Me.Label_Antal = New Label()
        Me.Label_Antal.Text = "Antal personer:"
        Me.Label_Antal.Location = New Point(20, 60)
        Me.Label_Antal.Size = New Size(100, 20)
        Me.Controls.Add(Me.Label_Antal)

        ' NumericUpDown - Antal
        Me.NumericUpDown_Antal = New NumericUpDown()
        Me.NumericUpDown_Antal.Location = New Point(130, 58)
        Me.NumericUpDown_Antal.Size = New Size(80, 25)
        Me.NumericUpDown_Antal.Minimum = 1
        Me.NumericUpDown_Antal.Maximum = 99
        Me.NumericUpDown_Antal.Value = 1
        Me.Controls.Add(Me.NumericUpDown_Antal)

        ' Button - OK
        Me.Button_OK = New Button()
        Me.Button_OK.Text = "OK"
        Me.Button_OK.Location = New Point(200, 100)
        Me.Button_OK.Size = New Size(80, 30)
        Me.Button_OK.DialogResult = DialogResult.OK
        Me.Controls.Add(Me.Button_OK)
        Me.AcceptButton = Me.Button_OK

        ' Button - Cancel
        Me.Button_Cancel = New Button()
        Me.Button_Cancel.Text = "Annuller"
        Me.Button_Cancel.Location = New Point(290, 100)
        Me.Button_Cancel.Size = New Size(80, 30)
        Me.Button_Cancel.DialogResult = DialogResult.Cancel
        Me.Controls.Add(Me.Button_Cancel)
        Me.CancelButton = Me.Button_Cancel
    End Sub
#End Region
End Class
