<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AutoStart
    Inherits System.Windows.Forms.Form

    'Windows Form Designer skal bruges ved redigering af formularen.
    'Brug ikke kodeeditoren til at redigere den.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label_Profil = New System.Windows.Forms.Label()
        Me.ComboBox_Profil = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ButtonV3 = New System.Windows.Forms.Button()
        Me.Weeks = New System.Windows.Forms.NumericUpDown()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.C = New System.Windows.Forms.Button()
        Me.ButtonPrint = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.medarbnum = New System.Windows.Forms.NumericUpDown()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBoxCustomSort = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOnlyWeekendShift = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.DGVOptal = New NORNETIX.ClassFastDataGridView()
        Me.DGV = New NORNETIX.ClassFastDataGridView()
        Me.CheckBoxShowComments = New System.Windows.Forms.CheckBox()
        Me.CheckBox_EnableDebugLog = New System.Windows.Forms.CheckBox()
        Me.Label_FairnessHistoryWeeks = New System.Windows.Forms.Label()
        Me.NumericUpDown_FairnessHistoryWeeks = New System.Windows.Forms.NumericUpDown()
        Me.ButtonUndo = New System.Windows.Forms.Button()
        Me.ButtonRedo = New System.Windows.Forms.Button()
        Me.ButtonSavedSchedules = New System.Windows.Forms.Button()
        Me.ButtonHolidayPeriod = New System.Windows.Forms.Button()
        CType(Me.Weeks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.medarbnum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVOptal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_FairnessHistoryWeeks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBoxGrupper
        '
        Me.ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper.DropDownWidth = 190
        Me.ComboBoxGrupper.FormattingEnabled = True
        Me.ComboBoxGrupper.Location = New System.Drawing.Point(2108, 248)
        Me.ComboBoxGrupper.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxGrupper.Name = "ComboBoxGrupper"
        Me.ComboBoxGrupper.Size = New System.Drawing.Size(380, 28)
        Me.ComboBoxGrupper.TabIndex = 106
        Me.ComboBoxGrupper.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2108, 222)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 20)
        Me.Label1.TabIndex = 107
        Me.Label1.Text = "Vælg personale"
        Me.Label1.Visible = False
        '
        'Label_Profil
        '
        Me.Label_Profil.AutoSize = True
        Me.Label_Profil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Profil.Location = New System.Drawing.Point(15, 14)
        Me.Label_Profil.Name = "Label_Profil"
        Me.Label_Profil.Size = New System.Drawing.Size(98, 20)
        Me.Label_Profil.TabIndex = 121
        Me.Label_Profil.Text = "Vagt-profil:"
        '
        'ComboBox_Profil
        '
        Me.ComboBox_Profil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Profil.FormattingEnabled = True
        Me.ComboBox_Profil.Location = New System.Drawing.Point(15, 42)
        Me.ComboBox_Profil.Name = "ComboBox_Profil"
        Me.ComboBox_Profil.Size = New System.Drawing.Size(280, 28)
        Me.ComboBox_Profil.TabIndex = 122
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(2112, 115)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(238, 102)
        Me.Button1.TabIndex = 108
        Me.Button1.Text = "Generere"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ButtonV3
        '
        Me.ButtonV3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonV3.Location = New System.Drawing.Point(556, 15)
        Me.ButtonV3.Name = "ButtonV3"
        Me.ButtonV3.Size = New System.Drawing.Size(206, 29)
        Me.ButtonV3.TabIndex = 121
        Me.ButtonV3.Text = "Opret plan"
        Me.ButtonV3.UseVisualStyleBackColor = True
        '
        'Weeks
        '
        Me.Weeks.Location = New System.Drawing.Point(382, 97)
        Me.Weeks.Name = "Weeks"
        Me.Weeks.Size = New System.Drawing.Size(87, 26)
        Me.Weeks.TabIndex = 109
        Me.Weeks.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(15, 97)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(361, 26)
        Me.DateTimePicker1.TabIndex = 110
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.TabIndex = 111
        Me.Label2.Text = "Udrul fra dato:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(378, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 20)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "Antal uger:"
        '
        'C
        '
        Me.C.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.C.Location = New System.Drawing.Point(1173, 12)
        Me.C.Name = "C"
        Me.C.Size = New System.Drawing.Size(222, 31)
        Me.C.TabIndex = 113
        Me.C.Text = "Overfør til plan"
        Me.C.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.ButtonPrint.Location = New System.Drawing.Point(1000, 12)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(166, 32)
        Me.ButtonPrint.TabIndex = 128
        Me.ButtonPrint.Text = "Print oversigt"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(378, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 20)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "Medarb."
        Me.Label4.Visible = False
        '
        'medarbnum
        '
        Me.medarbnum.Location = New System.Drawing.Point(382, 40)
        Me.medarbnum.Name = "medarbnum"
        Me.medarbnum.Size = New System.Drawing.Size(87, 26)
        Me.medarbnum.TabIndex = 117
        Me.medarbnum.Value = New Decimal(New Integer() {50, 0, 0, 0})
        Me.medarbnum.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(510, 15)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(40, 29)
        Me.Button3.TabIndex = 120
        Me.Button3.Text = "Indstillinger"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckBoxCustomSort
        '
        Me.CheckBoxCustomSort.AutoSize = True
        Me.CheckBoxCustomSort.Checked = True
        Me.CheckBoxCustomSort.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCustomSort.Location = New System.Drawing.Point(1562, 43)
        Me.CheckBoxCustomSort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBoxCustomSort.Name = "CheckBoxCustomSort"
        Me.CheckBoxCustomSort.Size = New System.Drawing.Size(169, 24)
        Me.CheckBoxCustomSort.TabIndex = 123
        Me.CheckBoxCustomSort.Text = "Brug plan sortering"
        Me.CheckBoxCustomSort.UseVisualStyleBackColor = True
        '
        'CheckBoxOnlyWeekendShift
        '
        Me.CheckBoxOnlyWeekendShift.AutoSize = True
        Me.CheckBoxOnlyWeekendShift.Location = New System.Drawing.Point(1562, 15)
        Me.CheckBoxOnlyWeekendShift.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBoxOnlyWeekendShift.Name = "CheckBoxOnlyWeekendShift"
        Me.CheckBoxOnlyWeekendShift.Size = New System.Drawing.Size(180, 24)
        Me.CheckBoxOnlyWeekendShift.TabIndex = 124
        Me.CheckBoxOnlyWeekendShift.Text = "Kun weekend-vagter"
        Me.CheckBoxOnlyWeekendShift.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(510, 53)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(440, 29)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 125
        Me.ProgressBar1.Visible = False
        '
        'DGVOptal
        '
        Me.DGVOptal.AllowUserToAddRows = False
        Me.DGVOptal.AllowUserToDeleteRows = False
        Me.DGVOptal.AllowUserToResizeColumns = True
        Me.DGVOptal.AllowUserToResizeRows = False
        Me.DGVOptal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVOptal.Location = New System.Drawing.Point(16, 885)
        Me.DGVOptal.Name = "DGVOptal"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVOptal.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGVOptal.RowHeadersWidth = 62
        Me.DGVOptal.RowTemplate.Height = 16
        Me.DGVOptal.Size = New System.Drawing.Size(1984, 222)
        Me.DGVOptal.TabIndex = 116
        '
        'DGV
        '
        Me.DGV.AllowDrop = True
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = True
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV.EnableHeadersVisualStyles = False
        Me.DGV.Location = New System.Drawing.Point(15, 142)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersWidth = 62
        Me.DGV.RowTemplate.Height = 28
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV.Size = New System.Drawing.Size(1984, 872)
        Me.DGV.TabIndex = 114
        '
        'CheckBox_EnableDebugLog
        '
        Me.CheckBox_EnableDebugLog.AutoSize = True
        Me.CheckBox_EnableDebugLog.Location = New System.Drawing.Point(1562, 71)
        Me.CheckBox_EnableDebugLog.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox_EnableDebugLog.Name = "CheckBox_EnableDebugLog"
        Me.CheckBox_EnableDebugLog.Size = New System.Drawing.Size(108, 24)
        Me.CheckBox_EnableDebugLog.TabIndex = 127
        Me.CheckBox_EnableDebugLog.Text = "Debug log"
        Me.CheckBox_EnableDebugLog.UseVisualStyleBackColor = True
        '
        'CheckBoxShowComments
        '
        Me.CheckBoxShowComments.AutoSize = True
        Me.CheckBoxShowComments.Checked = True
        Me.CheckBoxShowComments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxShowComments.Location = New System.Drawing.Point(1562, 99)
        Me.CheckBoxShowComments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBoxShowComments.Name = "CheckBoxShowComments"
        Me.CheckBoxShowComments.Size = New System.Drawing.Size(140, 24)
        Me.CheckBoxShowComments.TabIndex = 131
        Me.CheckBoxShowComments.Text = "Vis kommentar"
        Me.CheckBoxShowComments.UseVisualStyleBackColor = True
        '
        'Label_FairnessHistoryWeeks
        '
        Me.Label_FairnessHistoryWeeks.AutoSize = True
        Me.Label_FairnessHistoryWeeks.Location = New System.Drawing.Point(724, 54)
        Me.Label_FairnessHistoryWeeks.Name = "Label_FairnessHistoryWeeks"
        Me.Label_FairnessHistoryWeeks.Size = New System.Drawing.Size(202, 20)
        Me.Label_FairnessHistoryWeeks.TabIndex = 129
        Me.Label_FairnessHistoryWeeks.Text = "V3: Fairness historik (uger):"
        Me.Label_FairnessHistoryWeeks.Visible = False
        '
        'NumericUpDown_FairnessHistoryWeeks
        '
        Me.NumericUpDown_FairnessHistoryWeeks.Location = New System.Drawing.Point(928, 51)
        Me.NumericUpDown_FairnessHistoryWeeks.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
        Me.NumericUpDown_FairnessHistoryWeeks.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_FairnessHistoryWeeks.Name = "NumericUpDown_FairnessHistoryWeeks"
        Me.NumericUpDown_FairnessHistoryWeeks.Size = New System.Drawing.Size(80, 26)
        Me.NumericUpDown_FairnessHistoryWeeks.TabIndex = 130
        Me.NumericUpDown_FairnessHistoryWeeks.Value = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericUpDown_FairnessHistoryWeeks.Visible = False
        '
        'ButtonUndo
        '
        Me.ButtonUndo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonUndo.Location = New System.Drawing.Point(766, 12)
        Me.ButtonUndo.Name = "ButtonUndo"
        Me.ButtonUndo.Size = New System.Drawing.Size(114, 32)
        Me.ButtonUndo.TabIndex = 131
        Me.ButtonUndo.Text = "↩ Fortryd"
        Me.ButtonUndo.UseVisualStyleBackColor = True
        '
        'ButtonRedo
        '
        Me.ButtonRedo.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ButtonRedo.Location = New System.Drawing.Point(886, 12)
        Me.ButtonRedo.Name = "ButtonRedo"
        Me.ButtonRedo.Size = New System.Drawing.Size(108, 32)
        Me.ButtonRedo.TabIndex = 132
        Me.ButtonRedo.Text = "Gentag ↪"
        Me.ButtonRedo.UseVisualStyleBackColor = True
        '
        'ButtonSavedSchedules
        '
        Me.ButtonSavedSchedules.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.ButtonSavedSchedules.Location = New System.Drawing.Point(1772, 15)
        Me.ButtonSavedSchedules.Name = "ButtonSavedSchedules"
        Me.ButtonSavedSchedules.Size = New System.Drawing.Size(228, 49)
        Me.ButtonSavedSchedules.TabIndex = 133
        Me.ButtonSavedSchedules.Text = "Gem / Hent plan"
        Me.ButtonSavedSchedules.UseVisualStyleBackColor = True
        '
        'ButtonHolidayPeriod
        '
        Me.ButtonHolidayPeriod.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ButtonHolidayPeriod.Location = New System.Drawing.Point(475, 12)
        Me.ButtonHolidayPeriod.Name = "ButtonHolidayPeriod"
        Me.ButtonHolidayPeriod.Size = New System.Drawing.Size(90, 31)
        Me.ButtonHolidayPeriod.TabIndex = 134
        Me.ButtonHolidayPeriod.Text = "Ferie..."
        Me.ButtonHolidayPeriod.UseVisualStyleBackColor = True
        '
        'AutoStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2463, 1422)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.C)
        Me.Controls.Add(Me.ButtonSavedSchedules)
        Me.Controls.Add(Me.ButtonUndo)
        Me.Controls.Add(Me.ButtonRedo)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.CheckBoxShowComments)
        Me.Controls.Add(Me.CheckBox_EnableDebugLog)
        Me.Controls.Add(Me.CheckBoxOnlyWeekendShift)
        Me.Controls.Add(Me.CheckBoxCustomSort)
        Me.Controls.Add(Me.ButtonV3)
        Me.Controls.Add(Me.Label_FairnessHistoryWeeks)
        Me.Controls.Add(Me.NumericUpDown_FairnessHistoryWeeks)
        Me.Controls.Add(Me.ComboBox_Profil)
        Me.Controls.Add(Me.Label_Profil)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.medarbnum)
        Me.Controls.Add(Me.DGVOptal)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Weeks)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxGrupper)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ButtonHolidayPeriod)
        Me.Name = "AutoStart"
        Me.Text = "Form1"
        CType(Me.Weeks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.medarbnum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVOptal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_FairnessHistoryWeeks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxGrupper As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label_Profil As Label
    Friend WithEvents ComboBox_Profil As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents ButtonV3 As Button
    Friend WithEvents Weeks As NumericUpDown
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Public WithEvents DGV As ClassFastDataGridView
    Friend WithEvents C As Button
    Friend WithEvents ButtonPrint As Button
    Public WithEvents DGVOptal As ClassFastDataGridView
    Friend WithEvents Label4 As Label
    Friend WithEvents medarbnum As NumericUpDown
    Friend WithEvents Button3 As Button
    Friend WithEvents CheckBoxCustomSort As CheckBox
    Friend WithEvents CheckBoxOnlyWeekendShift As CheckBox
    Public WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents CheckBox_EnableDebugLog As CheckBox
    Friend WithEvents CheckBoxShowComments As CheckBox
    Friend WithEvents Label_FairnessHistoryWeeks As Label
    Friend WithEvents NumericUpDown_FairnessHistoryWeeks As NumericUpDown
    Friend WithEvents ButtonUndo As Button
    Friend WithEvents ButtonRedo As Button
    Friend WithEvents ButtonSavedSchedules As Button
    Friend WithEvents ButtonHolidayPeriod As Button
End Class
