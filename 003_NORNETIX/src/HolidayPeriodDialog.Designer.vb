<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class HolidayPeriodDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.DataGridViewPeriods = New System.Windows.Forms.DataGridView()
        Me.LabelPeriods = New System.Windows.Forms.Label()
        Me.ButtonNy = New System.Windows.Forms.Button()
        Me.ButtonSlet = New System.Windows.Forms.Button()
        Me.PanelSettings = New System.Windows.Forms.Panel()
        Me.LabelNavn = New System.Windows.Forms.Label()
        Me.TextBoxNavn = New System.Windows.Forms.TextBox()
        Me.LabelFra = New System.Windows.Forms.Label()
        Me.DateTimePickerFra = New System.Windows.Forms.DateTimePicker()
        Me.LabelTil = New System.Windows.Forms.Label()
        Me.DateTimePickerTil = New System.Windows.Forms.DateTimePicker()
        Me.LabelConfigs = New System.Windows.Forms.Label()
        Me.CheckedListBoxConfigs = New System.Windows.Forms.CheckedListBox()
        Me.ButtonSelectAll = New System.Windows.Forms.Button()
        Me.ButtonDeselectAll = New System.Windows.Forms.Button()
        Me.ButtonGem = New System.Windows.Forms.Button()
        Me.ButtonLuk = New System.Windows.Forms.Button()
        CType(Me.DataGridViewPeriods, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelPeriods
        '
        Me.LabelPeriods.AutoSize = True
        Me.LabelPeriods.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelPeriods.Location = New System.Drawing.Point(12, 12)
        Me.LabelPeriods.Name = "LabelPeriods"
        Me.LabelPeriods.Size = New System.Drawing.Size(130, 15)
        Me.LabelPeriods.TabIndex = 0
        Me.LabelPeriods.Text = "Gemte ferieperioder:"
        '
        'DataGridViewPeriods
        '
        Me.DataGridViewPeriods.AllowUserToAddRows = False
        Me.DataGridViewPeriods.AllowUserToDeleteRows = False
        Me.DataGridViewPeriods.AllowUserToResizeRows = False
        Me.DataGridViewPeriods.BackgroundColor = System.Drawing.Color.White
        Me.DataGridViewPeriods.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPeriods.Location = New System.Drawing.Point(12, 30)
        Me.DataGridViewPeriods.MultiSelect = False
        Me.DataGridViewPeriods.Name = "DataGridViewPeriods"
        Me.DataGridViewPeriods.ReadOnly = True
        Me.DataGridViewPeriods.RowHeadersVisible = False
        Me.DataGridViewPeriods.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPeriods.Size = New System.Drawing.Size(460, 120)
        Me.DataGridViewPeriods.TabIndex = 1
        '
        'ButtonNy
        '
        Me.ButtonNy.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ButtonNy.Location = New System.Drawing.Point(12, 155)
        Me.ButtonNy.Name = "ButtonNy"
        Me.ButtonNy.Size = New System.Drawing.Size(70, 28)
        Me.ButtonNy.TabIndex = 2
        Me.ButtonNy.Text = "Ny"
        Me.ButtonNy.UseVisualStyleBackColor = True
        '
        'ButtonSlet
        '
        Me.ButtonSlet.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ButtonSlet.Location = New System.Drawing.Point(87, 155)
        Me.ButtonSlet.Name = "ButtonSlet"
        Me.ButtonSlet.Size = New System.Drawing.Size(70, 28)
        Me.ButtonSlet.TabIndex = 3
        Me.ButtonSlet.Text = "Slet"
        Me.ButtonSlet.UseVisualStyleBackColor = True
        '
        'PanelSettings
        '
        Me.PanelSettings.Controls.Add(Me.LabelNavn)
        Me.PanelSettings.Controls.Add(Me.TextBoxNavn)
        Me.PanelSettings.Controls.Add(Me.LabelFra)
        Me.PanelSettings.Controls.Add(Me.DateTimePickerFra)
        Me.PanelSettings.Controls.Add(Me.LabelTil)
        Me.PanelSettings.Controls.Add(Me.DateTimePickerTil)
        Me.PanelSettings.Controls.Add(Me.LabelConfigs)
        Me.PanelSettings.Controls.Add(Me.CheckedListBoxConfigs)
        Me.PanelSettings.Controls.Add(Me.ButtonSelectAll)
        Me.PanelSettings.Controls.Add(Me.ButtonDeselectAll)
        Me.PanelSettings.Location = New System.Drawing.Point(12, 190)
        Me.PanelSettings.Name = "PanelSettings"
        Me.PanelSettings.Size = New System.Drawing.Size(460, 310)
        Me.PanelSettings.TabIndex = 4
        '
        'LabelNavn
        '
        Me.LabelNavn.AutoSize = True
        Me.LabelNavn.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelNavn.Location = New System.Drawing.Point(0, 5)
        Me.LabelNavn.Name = "LabelNavn"
        Me.LabelNavn.Size = New System.Drawing.Size(38, 15)
        Me.LabelNavn.TabIndex = 0
        Me.LabelNavn.Text = "Navn:"
        '
        'TextBoxNavn
        '
        Me.TextBoxNavn.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TextBoxNavn.Location = New System.Drawing.Point(70, 2)
        Me.TextBoxNavn.Name = "TextBoxNavn"
        Me.TextBoxNavn.Size = New System.Drawing.Size(370, 23)
        Me.TextBoxNavn.TabIndex = 1
        '
        'LabelFra
        '
        Me.LabelFra.AutoSize = True
        Me.LabelFra.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelFra.Location = New System.Drawing.Point(0, 35)
        Me.LabelFra.Name = "LabelFra"
        Me.LabelFra.Size = New System.Drawing.Size(55, 15)
        Me.LabelFra.TabIndex = 2
        Me.LabelFra.Text = "Fra dato:"
        '
        'DateTimePickerFra
        '
        Me.DateTimePickerFra.CalendarFont = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DateTimePickerFra.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DateTimePickerFra.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerFra.Location = New System.Drawing.Point(70, 32)
        Me.DateTimePickerFra.Name = "DateTimePickerFra"
        Me.DateTimePickerFra.Size = New System.Drawing.Size(150, 23)
        Me.DateTimePickerFra.TabIndex = 3
        '
        'LabelTil
        '
        Me.LabelTil.AutoSize = True
        Me.LabelTil.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelTil.Location = New System.Drawing.Point(235, 35)
        Me.LabelTil.Name = "LabelTil"
        Me.LabelTil.Size = New System.Drawing.Size(46, 15)
        Me.LabelTil.TabIndex = 4
        Me.LabelTil.Text = "Til dato:"
        '
        'DateTimePickerTil
        '
        Me.DateTimePickerTil.CalendarFont = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DateTimePickerTil.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.DateTimePickerTil.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerTil.Location = New System.Drawing.Point(290, 32)
        Me.DateTimePickerTil.Name = "DateTimePickerTil"
        Me.DateTimePickerTil.Size = New System.Drawing.Size(150, 23)
        Me.DateTimePickerTil.TabIndex = 5
        '
        'LabelConfigs
        '
        Me.LabelConfigs.AutoSize = True
        Me.LabelConfigs.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LabelConfigs.Location = New System.Drawing.Point(0, 65)
        Me.LabelConfigs.Name = "LabelConfigs"
        Me.LabelConfigs.Size = New System.Drawing.Size(268, 15)
        Me.LabelConfigs.TabIndex = 6
        Me.LabelConfigs.Text = "Suspender disse blokeringsregler:"
        '
        'CheckedListBoxConfigs
        '
        Me.CheckedListBoxConfigs.CheckOnClick = True
        Me.CheckedListBoxConfigs.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.CheckedListBoxConfigs.FormattingEnabled = True
        Me.CheckedListBoxConfigs.Location = New System.Drawing.Point(0, 85)
        Me.CheckedListBoxConfigs.Name = "CheckedListBoxConfigs"
        Me.CheckedListBoxConfigs.Size = New System.Drawing.Size(440, 184)
        Me.CheckedListBoxConfigs.TabIndex = 7
        '
        'ButtonSelectAll
        '
        Me.ButtonSelectAll.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ButtonSelectAll.Location = New System.Drawing.Point(0, 275)
        Me.ButtonSelectAll.Name = "ButtonSelectAll"
        Me.ButtonSelectAll.Size = New System.Drawing.Size(90, 28)
        Me.ButtonSelectAll.TabIndex = 8
        Me.ButtonSelectAll.Text = "Vælg alle"
        Me.ButtonSelectAll.UseVisualStyleBackColor = True
        '
        'ButtonDeselectAll
        '
        Me.ButtonDeselectAll.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ButtonDeselectAll.Location = New System.Drawing.Point(95, 275)
        Me.ButtonDeselectAll.Name = "ButtonDeselectAll"
        Me.ButtonDeselectAll.Size = New System.Drawing.Size(90, 28)
        Me.ButtonDeselectAll.TabIndex = 9
        Me.ButtonDeselectAll.Text = "Fravælg alle"
        Me.ButtonDeselectAll.UseVisualStyleBackColor = True
        '
        'ButtonGem
        '
        Me.ButtonGem.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonGem.Location = New System.Drawing.Point(310, 510)
        Me.ButtonGem.Name = "ButtonGem"
        Me.ButtonGem.Size = New System.Drawing.Size(80, 30)
        Me.ButtonGem.TabIndex = 5
        Me.ButtonGem.Text = "Gem"
        Me.ButtonGem.UseVisualStyleBackColor = True
        '
        'ButtonLuk
        '
        Me.ButtonLuk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonLuk.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonLuk.Location = New System.Drawing.Point(395, 510)
        Me.ButtonLuk.Name = "ButtonLuk"
        Me.ButtonLuk.Size = New System.Drawing.Size(80, 30)
        Me.ButtonLuk.TabIndex = 6
        Me.ButtonLuk.Text = "Luk"
        Me.ButtonLuk.UseVisualStyleBackColor = True
        '
        'HolidayPeriodDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonLuk
        Me.ClientSize = New System.Drawing.Size(490, 550)
        Me.Controls.Add(Me.LabelPeriods)
        Me.Controls.Add(Me.DataGridViewPeriods)
        Me.Controls.Add(Me.ButtonNy)
        Me.Controls.Add(Me.ButtonSlet)
        Me.Controls.Add(Me.PanelSettings)
        Me.Controls.Add(Me.ButtonGem)
        Me.Controls.Add(Me.ButtonLuk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HolidayPeriodDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ferieperioder - Suspender blokeringer"
        CType(Me.DataGridViewPeriods, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSettings.ResumeLayout(False)
        Me.PanelSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelPeriods As Label
    Friend WithEvents DataGridViewPeriods As DataGridView
    Friend WithEvents ButtonNy As Button
    Friend WithEvents ButtonSlet As Button
    Friend WithEvents PanelSettings As Panel
    Friend WithEvents LabelNavn As Label
    Friend WithEvents TextBoxNavn As TextBox
    Friend WithEvents LabelFra As Label
    Friend WithEvents DateTimePickerFra As DateTimePicker
    Friend WithEvents LabelTil As Label
    Friend WithEvents DateTimePickerTil As DateTimePicker
    Friend WithEvents LabelConfigs As Label
    Friend WithEvents CheckedListBoxConfigs As CheckedListBox
    Friend WithEvents ButtonSelectAll As Button
    Friend WithEvents ButtonDeselectAll As Button
    Friend WithEvents ButtonGem As Button
    Friend WithEvents ButtonLuk As Button
End Class
