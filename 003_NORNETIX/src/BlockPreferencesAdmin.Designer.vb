<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BlockPreferencesAdmin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BlockPreferencesAdmin))
        Me.GroupBox_Konfigurationer = New System.Windows.Forms.GroupBox()
        Me.ListBox_Konfigurationer = New System.Windows.Forms.ListBox()
        Me.Button_NyKonfiguration = New System.Windows.Forms.Button()
        Me.Button_SletKonfiguration = New System.Windows.Forms.Button()
        Me.GroupBox_Detaljer = New System.Windows.Forms.GroupBox()
        Me.Label_Navn = New System.Windows.Forms.Label()
        Me.TextBox_Navn = New System.Windows.Forms.TextBox()
        Me.Label_Beskrivelse = New System.Windows.Forms.Label()
        Me.TextBox_Beskrivelse = New System.Windows.Forms.TextBox()
        Me.Label_Interval = New System.Windows.Forms.Label()
        Me.NumericUpDown_Interval = New System.Windows.Forms.NumericUpDown()
        Me.Label_IntervalHelp = New System.Windows.Forms.Label()
        Me.Label_AktiveUger = New System.Windows.Forms.Label()
        Me.TextBox_AktiveUger = New System.Windows.Forms.TextBox()
        Me.Label_AktiveUgerHelp = New System.Windows.Forms.Label()
        Me.Label_StartDate = New System.Windows.Forms.Label()
        Me.DateTimePicker_StartDate = New System.Windows.Forms.DateTimePicker()
        Me.Label_StartDateHelp = New System.Windows.Forms.Label()
        Me.CheckBox_BrugTid = New System.Windows.Forms.CheckBox()
        Me.Label_FraTid = New System.Windows.Forms.Label()
        Me.DateTimePicker_FraTid = New System.Windows.Forms.DateTimePicker()
        Me.Label_TilTid = New System.Windows.Forms.Label()
        Me.DateTimePicker_TilTid = New System.Windows.Forms.DateTimePicker()
        Me.Label_TidHelp = New System.Windows.Forms.Label()
        Me.Label_Ugedage = New System.Windows.Forms.Label()
        Me.CheckedListBox_Ugedage = New System.Windows.Forms.CheckedListBox()
        Me.Label_Perioder = New System.Windows.Forms.Label()
        Me.DTP_PeriodeFra = New System.Windows.Forms.DateTimePicker()
        Me.Label_PeriodeTil = New System.Windows.Forms.Label()
        Me.DTP_PeriodeTil = New System.Windows.Forms.DateTimePicker()
        Me.Button_TilfoejPeriode = New System.Windows.Forms.Button()
        Me.DataGridView_Perioder = New System.Windows.Forms.DataGridView()
        Me.Column_FraDato = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column_TilDato = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_FjernPeriode = New System.Windows.Forms.Button()
        Me.Label_PerioderHelp = New System.Windows.Forms.Label()
        Me.GroupBox_Medarbejdere = New System.Windows.Forms.GroupBox()
        Me.Label_Tilgaengelige = New System.Windows.Forms.Label()
        Me.ListBox_TilgaengeligeMedarbejdere = New System.Windows.Forms.ListBox()
        Me.Button_TilfoejMedarbejder = New System.Windows.Forms.Button()
        Me.Button_FjernMedarbejder = New System.Windows.Forms.Button()
        Me.Label_Tildelte = New System.Windows.Forms.Label()
        Me.ListBox_TildelteMedarbejdere = New System.Windows.Forms.ListBox()
        Me.Button_Gem = New System.Windows.Forms.Button()
        Me.Button_Luk = New System.Windows.Forms.Button()
        Me.GroupBox_Konfigurationer.SuspendLayout()
        Me.GroupBox_Detaljer.SuspendLayout()
        CType(Me.NumericUpDown_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_Perioder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Medarbejdere.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Konfigurationer
        '
        Me.GroupBox_Konfigurationer.Controls.Add(Me.ListBox_Konfigurationer)
        Me.GroupBox_Konfigurationer.Controls.Add(Me.Button_NyKonfiguration)
        Me.GroupBox_Konfigurationer.Controls.Add(Me.Button_SletKonfiguration)
        resources.ApplyResources(Me.GroupBox_Konfigurationer, "GroupBox_Konfigurationer")
        Me.GroupBox_Konfigurationer.Name = "GroupBox_Konfigurationer"
        Me.GroupBox_Konfigurationer.TabStop = False
        '
        'ListBox_Konfigurationer
        '
        Me.ListBox_Konfigurationer.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox_Konfigurationer, "ListBox_Konfigurationer")
        Me.ListBox_Konfigurationer.Name = "ListBox_Konfigurationer"
        '
        'Button_NyKonfiguration
        '
        resources.ApplyResources(Me.Button_NyKonfiguration, "Button_NyKonfiguration")
        Me.Button_NyKonfiguration.Name = "Button_NyKonfiguration"
        Me.Button_NyKonfiguration.UseVisualStyleBackColor = True
        '
        'Button_SletKonfiguration
        '
        resources.ApplyResources(Me.Button_SletKonfiguration, "Button_SletKonfiguration")
        Me.Button_SletKonfiguration.Name = "Button_SletKonfiguration"
        Me.Button_SletKonfiguration.UseVisualStyleBackColor = True
        '
        'GroupBox_Detaljer
        '
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_Navn)
        Me.GroupBox_Detaljer.Controls.Add(Me.TextBox_Navn)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_Beskrivelse)
        Me.GroupBox_Detaljer.Controls.Add(Me.TextBox_Beskrivelse)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_Interval)
        Me.GroupBox_Detaljer.Controls.Add(Me.NumericUpDown_Interval)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_IntervalHelp)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_AktiveUger)
        Me.GroupBox_Detaljer.Controls.Add(Me.TextBox_AktiveUger)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_AktiveUgerHelp)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_StartDate)
        Me.GroupBox_Detaljer.Controls.Add(Me.DateTimePicker_StartDate)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_StartDateHelp)
        Me.GroupBox_Detaljer.Controls.Add(Me.CheckBox_BrugTid)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_FraTid)
        Me.GroupBox_Detaljer.Controls.Add(Me.DateTimePicker_FraTid)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_TilTid)
        Me.GroupBox_Detaljer.Controls.Add(Me.DateTimePicker_TilTid)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_TidHelp)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_Ugedage)
        Me.GroupBox_Detaljer.Controls.Add(Me.CheckedListBox_Ugedage)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_Perioder)
        Me.GroupBox_Detaljer.Controls.Add(Me.DTP_PeriodeFra)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_PeriodeTil)
        Me.GroupBox_Detaljer.Controls.Add(Me.DTP_PeriodeTil)
        Me.GroupBox_Detaljer.Controls.Add(Me.Button_TilfoejPeriode)
        Me.GroupBox_Detaljer.Controls.Add(Me.DataGridView_Perioder)
        Me.GroupBox_Detaljer.Controls.Add(Me.Button_FjernPeriode)
        Me.GroupBox_Detaljer.Controls.Add(Me.Label_PerioderHelp)
        resources.ApplyResources(Me.GroupBox_Detaljer, "GroupBox_Detaljer")
        Me.GroupBox_Detaljer.Name = "GroupBox_Detaljer"
        Me.GroupBox_Detaljer.TabStop = False
        '
        'Label_Navn
        '
        resources.ApplyResources(Me.Label_Navn, "Label_Navn")
        Me.Label_Navn.Name = "Label_Navn"
        '
        'TextBox_Navn
        '
        resources.ApplyResources(Me.TextBox_Navn, "TextBox_Navn")
        Me.TextBox_Navn.Name = "TextBox_Navn"
        '
        'Label_Beskrivelse
        '
        resources.ApplyResources(Me.Label_Beskrivelse, "Label_Beskrivelse")
        Me.Label_Beskrivelse.Name = "Label_Beskrivelse"
        '
        'TextBox_Beskrivelse
        '
        resources.ApplyResources(Me.TextBox_Beskrivelse, "TextBox_Beskrivelse")
        Me.TextBox_Beskrivelse.Name = "TextBox_Beskrivelse"
        '
        'Label_Interval
        '
        resources.ApplyResources(Me.Label_Interval, "Label_Interval")
        Me.Label_Interval.Name = "Label_Interval"
        '
        'NumericUpDown_Interval
        '
        resources.ApplyResources(Me.NumericUpDown_Interval, "NumericUpDown_Interval")
        Me.NumericUpDown_Interval.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
        Me.NumericUpDown_Interval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Interval.Name = "NumericUpDown_Interval"
        Me.NumericUpDown_Interval.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label_IntervalHelp
        '
        resources.ApplyResources(Me.Label_IntervalHelp, "Label_IntervalHelp")
        Me.Label_IntervalHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label_IntervalHelp.Name = "Label_IntervalHelp"
        '
        'Label_AktiveUger
        '
        resources.ApplyResources(Me.Label_AktiveUger, "Label_AktiveUger")
        Me.Label_AktiveUger.Name = "Label_AktiveUger"
        '
        'TextBox_AktiveUger
        '
        resources.ApplyResources(Me.TextBox_AktiveUger, "TextBox_AktiveUger")
        Me.TextBox_AktiveUger.Name = "TextBox_AktiveUger"
        '
        'Label_AktiveUgerHelp
        '
        resources.ApplyResources(Me.Label_AktiveUgerHelp, "Label_AktiveUgerHelp")
        Me.Label_AktiveUgerHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label_AktiveUgerHelp.Name = "Label_AktiveUgerHelp"
        '
        'Label_StartDate
        '
        resources.ApplyResources(Me.Label_StartDate, "Label_StartDate")
        Me.Label_StartDate.Name = "Label_StartDate"
        '
        'DateTimePicker_StartDate
        '
        Me.DateTimePicker_StartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.DateTimePicker_StartDate, "DateTimePicker_StartDate")
        Me.DateTimePicker_StartDate.Name = "DateTimePicker_StartDate"
        '
        'Label_StartDateHelp
        '
        resources.ApplyResources(Me.Label_StartDateHelp, "Label_StartDateHelp")
        Me.Label_StartDateHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label_StartDateHelp.Name = "Label_StartDateHelp"
        '
        'CheckBox_BrugTid
        '
        resources.ApplyResources(Me.CheckBox_BrugTid, "CheckBox_BrugTid")
        Me.CheckBox_BrugTid.Name = "CheckBox_BrugTid"
        Me.CheckBox_BrugTid.UseVisualStyleBackColor = True
        '
        'Label_FraTid
        '
        resources.ApplyResources(Me.Label_FraTid, "Label_FraTid")
        Me.Label_FraTid.Name = "Label_FraTid"
        '
        'DateTimePicker_FraTid
        '
        Me.DateTimePicker_FraTid.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DateTimePicker_FraTid, "DateTimePicker_FraTid")
        Me.DateTimePicker_FraTid.Name = "DateTimePicker_FraTid"
        Me.DateTimePicker_FraTid.ShowUpDown = True
        '
        'Label_TilTid
        '
        resources.ApplyResources(Me.Label_TilTid, "Label_TilTid")
        Me.Label_TilTid.Name = "Label_TilTid"
        '
        'DateTimePicker_TilTid
        '
        Me.DateTimePicker_TilTid.Format = System.Windows.Forms.DateTimePickerFormat.Time
        resources.ApplyResources(Me.DateTimePicker_TilTid, "DateTimePicker_TilTid")
        Me.DateTimePicker_TilTid.Name = "DateTimePicker_TilTid"
        Me.DateTimePicker_TilTid.ShowUpDown = True
        '
        'Label_TidHelp
        '
        resources.ApplyResources(Me.Label_TidHelp, "Label_TidHelp")
        Me.Label_TidHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label_TidHelp.Name = "Label_TidHelp"
        '
        'Label_Ugedage
        '
        resources.ApplyResources(Me.Label_Ugedage, "Label_Ugedage")
        Me.Label_Ugedage.Name = "Label_Ugedage"
        '
        'CheckedListBox_Ugedage
        '
        Me.CheckedListBox_Ugedage.CheckOnClick = True
        Me.CheckedListBox_Ugedage.FormattingEnabled = True
        Me.CheckedListBox_Ugedage.Items.AddRange(New Object() {resources.GetString("CheckedListBox_Ugedage.Items"), resources.GetString("CheckedListBox_Ugedage.Items1"), resources.GetString("CheckedListBox_Ugedage.Items2"), resources.GetString("CheckedListBox_Ugedage.Items3"), resources.GetString("CheckedListBox_Ugedage.Items4"), resources.GetString("CheckedListBox_Ugedage.Items5"), resources.GetString("CheckedListBox_Ugedage.Items6")})
        resources.ApplyResources(Me.CheckedListBox_Ugedage, "CheckedListBox_Ugedage")
        Me.CheckedListBox_Ugedage.Name = "CheckedListBox_Ugedage"
        '
        'Label_Perioder
        '
        Me.Label_Perioder.AutoSize = True
        Me.Label_Perioder.Location = New System.Drawing.Point(6, 538)
        Me.Label_Perioder.Name = "Label_Perioder"
        Me.Label_Perioder.Size = New System.Drawing.Size(210, 20)
        Me.Label_Perioder.TabIndex = 22
        Me.Label_Perioder.Text = "Aktive perioder (valgfrit):"
        '
        'DTP_PeriodeFra
        '
        Me.DTP_PeriodeFra.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_PeriodeFra.Location = New System.Drawing.Point(10, 563)
        Me.DTP_PeriodeFra.Name = "DTP_PeriodeFra"
        Me.DTP_PeriodeFra.Size = New System.Drawing.Size(130, 26)
        Me.DTP_PeriodeFra.TabIndex = 23
        '
        'Label_PeriodeTil
        '
        Me.Label_PeriodeTil.AutoSize = True
        Me.Label_PeriodeTil.Location = New System.Drawing.Point(148, 567)
        Me.Label_PeriodeTil.Name = "Label_PeriodeTil"
        Me.Label_PeriodeTil.Size = New System.Drawing.Size(22, 20)
        Me.Label_PeriodeTil.TabIndex = 24
        Me.Label_PeriodeTil.Text = "til"
        '
        'DTP_PeriodeTil
        '
        Me.DTP_PeriodeTil.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP_PeriodeTil.Location = New System.Drawing.Point(175, 563)
        Me.DTP_PeriodeTil.Name = "DTP_PeriodeTil"
        Me.DTP_PeriodeTil.Size = New System.Drawing.Size(130, 26)
        Me.DTP_PeriodeTil.TabIndex = 25
        '
        'Button_TilfoejPeriode
        '
        Me.Button_TilfoejPeriode.Location = New System.Drawing.Point(320, 560)
        Me.Button_TilfoejPeriode.Name = "Button_TilfoejPeriode"
        Me.Button_TilfoejPeriode.Size = New System.Drawing.Size(90, 30)
        Me.Button_TilfoejPeriode.TabIndex = 26
        Me.Button_TilfoejPeriode.Text = "Tilfoej"
        Me.Button_TilfoejPeriode.UseVisualStyleBackColor = True
        '
        'DataGridView_Perioder
        '
        Me.DataGridView_Perioder.AllowUserToAddRows = False
        Me.DataGridView_Perioder.AllowUserToDeleteRows = False
        Me.DataGridView_Perioder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Perioder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_FraDato, Me.Column_TilDato})
        Me.DataGridView_Perioder.Location = New System.Drawing.Point(10, 598)
        Me.DataGridView_Perioder.Name = "DataGridView_Perioder"
        Me.DataGridView_Perioder.ReadOnly = True
        Me.DataGridView_Perioder.RowHeadersVisible = False
        Me.DataGridView_Perioder.RowHeadersWidth = 62
        Me.DataGridView_Perioder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView_Perioder.Size = New System.Drawing.Size(400, 100)
        Me.DataGridView_Perioder.TabIndex = 27
        '
        'Column_FraDato
        '
        Me.Column_FraDato.HeaderText = "Fra dato"
        Me.Column_FraDato.MinimumWidth = 8
        Me.Column_FraDato.Name = "Column_FraDato"
        Me.Column_FraDato.ReadOnly = True
        Me.Column_FraDato.Width = 180
        '
        'Column_TilDato
        '
        Me.Column_TilDato.HeaderText = "Til dato"
        Me.Column_TilDato.MinimumWidth = 8
        Me.Column_TilDato.Name = "Column_TilDato"
        Me.Column_TilDato.ReadOnly = True
        Me.Column_TilDato.Width = 180
        '
        'Button_FjernPeriode
        '
        Me.Button_FjernPeriode.Location = New System.Drawing.Point(420, 598)
        Me.Button_FjernPeriode.Name = "Button_FjernPeriode"
        Me.Button_FjernPeriode.Size = New System.Drawing.Size(90, 30)
        Me.Button_FjernPeriode.TabIndex = 28
        Me.Button_FjernPeriode.Text = "Fjern"
        Me.Button_FjernPeriode.UseVisualStyleBackColor = True
        '
        'Label_PerioderHelp
        '
        Me.Label_PerioderHelp.AutoSize = True
        Me.Label_PerioderHelp.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label_PerioderHelp.Location = New System.Drawing.Point(6, 705)
        Me.Label_PerioderHelp.Name = "Label_PerioderHelp"
        Me.Label_PerioderHelp.Size = New System.Drawing.Size(420, 20)
        Me.Label_PerioderHelp.TabIndex = 29
        Me.Label_PerioderHelp.Text = "(Ingen perioder = reglen gaelder fra startdato og frem)"
        '
        'GroupBox_Medarbejdere
        '
        Me.GroupBox_Medarbejdere.Controls.Add(Me.Label_Tilgaengelige)
        Me.GroupBox_Medarbejdere.Controls.Add(Me.ListBox_TilgaengeligeMedarbejdere)
        Me.GroupBox_Medarbejdere.Controls.Add(Me.Button_TilfoejMedarbejder)
        Me.GroupBox_Medarbejdere.Controls.Add(Me.Button_FjernMedarbejder)
        Me.GroupBox_Medarbejdere.Controls.Add(Me.Label_Tildelte)
        Me.GroupBox_Medarbejdere.Controls.Add(Me.ListBox_TildelteMedarbejdere)
        resources.ApplyResources(Me.GroupBox_Medarbejdere, "GroupBox_Medarbejdere")
        Me.GroupBox_Medarbejdere.Name = "GroupBox_Medarbejdere"
        Me.GroupBox_Medarbejdere.TabStop = False
        '
        'Label_Tilgaengelige
        '
        resources.ApplyResources(Me.Label_Tilgaengelige, "Label_Tilgaengelige")
        Me.Label_Tilgaengelige.Name = "Label_Tilgaengelige"
        '
        'ListBox_TilgaengeligeMedarbejdere
        '
        Me.ListBox_TilgaengeligeMedarbejdere.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox_TilgaengeligeMedarbejdere, "ListBox_TilgaengeligeMedarbejdere")
        Me.ListBox_TilgaengeligeMedarbejdere.Name = "ListBox_TilgaengeligeMedarbejdere"
        Me.ListBox_TilgaengeligeMedarbejdere.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'Button_TilfoejMedarbejder
        '
        resources.ApplyResources(Me.Button_TilfoejMedarbejder, "Button_TilfoejMedarbejder")
        Me.Button_TilfoejMedarbejder.Name = "Button_TilfoejMedarbejder"
        Me.Button_TilfoejMedarbejder.UseVisualStyleBackColor = True
        '
        'Button_FjernMedarbejder
        '
        resources.ApplyResources(Me.Button_FjernMedarbejder, "Button_FjernMedarbejder")
        Me.Button_FjernMedarbejder.Name = "Button_FjernMedarbejder"
        Me.Button_FjernMedarbejder.UseVisualStyleBackColor = True
        '
        'Label_Tildelte
        '
        resources.ApplyResources(Me.Label_Tildelte, "Label_Tildelte")
        Me.Label_Tildelte.Name = "Label_Tildelte"
        '
        'ListBox_TildelteMedarbejdere
        '
        Me.ListBox_TildelteMedarbejdere.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox_TildelteMedarbejdere, "ListBox_TildelteMedarbejdere")
        Me.ListBox_TildelteMedarbejdere.Name = "ListBox_TildelteMedarbejdere"
        Me.ListBox_TildelteMedarbejdere.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'Button_Gem
        '
        resources.ApplyResources(Me.Button_Gem, "Button_Gem")
        Me.Button_Gem.Name = "Button_Gem"
        Me.Button_Gem.UseVisualStyleBackColor = True
        '
        'Button_Luk
        '
        resources.ApplyResources(Me.Button_Luk, "Button_Luk")
        Me.Button_Luk.Name = "Button_Luk"
        Me.Button_Luk.UseVisualStyleBackColor = True
        '
        'BlockPreferencesAdmin
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button_Luk)
        Me.Controls.Add(Me.Button_Gem)
        Me.Controls.Add(Me.GroupBox_Medarbejdere)
        Me.Controls.Add(Me.GroupBox_Detaljer)
        Me.Controls.Add(Me.GroupBox_Konfigurationer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BlockPreferencesAdmin"
        Me.GroupBox_Konfigurationer.ResumeLayout(False)
        Me.GroupBox_Detaljer.ResumeLayout(False)
        Me.GroupBox_Detaljer.PerformLayout()
        CType(Me.NumericUpDown_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_Perioder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Medarbejdere.ResumeLayout(False)
        Me.GroupBox_Medarbejdere.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_Konfigurationer As GroupBox
    Friend WithEvents ListBox_Konfigurationer As ListBox
    Friend WithEvents Button_NyKonfiguration As Button
    Friend WithEvents Button_SletKonfiguration As Button
    Friend WithEvents GroupBox_Detaljer As GroupBox
    Friend WithEvents Label_Navn As Label
    Friend WithEvents TextBox_Navn As TextBox
    Friend WithEvents Label_Beskrivelse As Label
    Friend WithEvents TextBox_Beskrivelse As TextBox
    Friend WithEvents Label_Interval As Label
    Friend WithEvents NumericUpDown_Interval As NumericUpDown
    Friend WithEvents Label_IntervalHelp As Label
    Friend WithEvents Label_AktiveUger As Label
    Friend WithEvents TextBox_AktiveUger As TextBox
    Friend WithEvents Label_AktiveUgerHelp As Label
    Friend WithEvents Label_StartDate As Label
    Friend WithEvents DateTimePicker_StartDate As DateTimePicker
    Friend WithEvents Label_StartDateHelp As Label
    Friend WithEvents CheckBox_BrugTid As CheckBox
    Friend WithEvents Label_FraTid As Label
    Friend WithEvents DateTimePicker_FraTid As DateTimePicker
    Friend WithEvents Label_TilTid As Label
    Friend WithEvents DateTimePicker_TilTid As DateTimePicker
    Friend WithEvents Label_TidHelp As Label
    Friend WithEvents Label_Ugedage As Label
    Friend WithEvents CheckedListBox_Ugedage As CheckedListBox
    Friend WithEvents GroupBox_Medarbejdere As GroupBox
    Friend WithEvents Label_Tilgaengelige As Label
    Friend WithEvents ListBox_TilgaengeligeMedarbejdere As ListBox
    Friend WithEvents Button_TilfoejMedarbejder As Button
    Friend WithEvents Button_FjernMedarbejder As Button
    Friend WithEvents Label_Tildelte As Label
    Friend WithEvents ListBox_TildelteMedarbejdere As ListBox
    Friend WithEvents Button_Gem As Button
    Friend WithEvents Button_Luk As Button
    Friend WithEvents Label_Perioder As Label
    Friend WithEvents DTP_PeriodeFra As DateTimePicker
    Friend WithEvents Label_PeriodeTil As Label
    Friend WithEvents DTP_PeriodeTil As DateTimePicker
    Friend WithEvents Button_TilfoejPeriode As Button
    Friend WithEvents DataGridView_Perioder As DataGridView
    Friend WithEvents Column_FraDato As DataGridViewTextBoxColumn
    Friend WithEvents Column_TilDato As DataGridViewTextBoxColumn
    Friend WithEvents Button_FjernPeriode As Button
    Friend WithEvents Label_PerioderHelp As Label
End Class
