<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Kompetence
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.kompetencelabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxGrupper = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.KompDGV = New NORNETIX.ClassFastDataGridView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Fortryd = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.ButtonRemoveGreen = New System.Windows.Forms.Button()
        Me.CheckBoxRemove = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OplaeringButton = New System.Windows.Forms.Button()
        Me.ButtonGreen = New System.Windows.Forms.Button()
        Me.CheckBoxSet = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TrackbarTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PersonComboBox = New System.Windows.Forms.ComboBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.DataGridView1 = New NORNETIX.ClassFastDataGridView()
        Me.TypePanel = New System.Windows.Forms.Panel()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.TypeListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.LabelM1 = New System.Windows.Forms.Label()
        Me.LabelM2 = New System.Windows.Forms.Label()
        Me.LabelM4 = New System.Windows.Forms.Label()
        Me.LabelM3 = New System.Windows.Forms.Label()
        Me.LabelM10 = New System.Windows.Forms.Label()
        Me.LabelM9 = New System.Windows.Forms.Label()
        Me.LabelM8 = New System.Windows.Forms.Label()
        Me.LabelM7 = New System.Windows.Forms.Label()
        Me.LabelM6 = New System.Windows.Forms.Label()
        Me.LabelM5 = New System.Windows.Forms.Label()
        Me.LabelM11 = New System.Windows.Forms.Label()
        Me.LabelM12 = New System.Windows.Forms.Label()
        Me.Kopi = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.KompDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'kompetencelabel
        '
        Me.kompetencelabel.AutoSize = True
        Me.kompetencelabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.kompetencelabel.Location = New System.Drawing.Point(512, 19)
        Me.kompetencelabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.kompetencelabel.Name = "kompetencelabel"
        Me.kompetencelabel.Size = New System.Drawing.Size(315, 37)
        Me.kompetencelabel.TabIndex = 2
        Me.kompetencelabel.Text = "Kompetence oversigt"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(546, 56)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(265, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "(Hvor skal den automatisk fordele til)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 5)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 20)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "Vælg gruppe:"
        '
        'ComboBoxGrupper
        '
        Me.ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper.DropDownWidth = 190
        Me.ComboBoxGrupper.FormattingEnabled = True
        Me.ComboBoxGrupper.Location = New System.Drawing.Point(10, 26)
        Me.ComboBoxGrupper.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ComboBoxGrupper.Name = "ComboBoxGrupper"
        Me.ComboBoxGrupper.Size = New System.Drawing.Size(149, 28)
        Me.ComboBoxGrupper.TabIndex = 87
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(19, 90)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1372, 697)
        Me.TabControl1.TabIndex = 89
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.KompDGV)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.ComboBoxGrupper)
        Me.TabPage1.Controls.Add(Me.TrackBar2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TabPage1.Size = New System.Drawing.Size(1364, 664)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Basis"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'KompDGV
        '
        Me.KompDGV.AllowUserToAddRows = False
        Me.KompDGV.AllowUserToDeleteRows = False
        Me.KompDGV.AllowUserToResizeColumns = False
        Me.KompDGV.AllowUserToResizeRows = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KompDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.KompDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.KompDGV.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KompDGV.DefaultCellStyle = DataGridViewCellStyle8
        Me.KompDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.KompDGV.EnableHeadersVisualStyles = False
        Me.KompDGV.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.KompDGV.Location = New System.Drawing.Point(10, 66)
        Me.KompDGV.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.KompDGV.Name = "KompDGV"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.KompDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.KompDGV.RowHeadersWidth = 62
        Me.KompDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.KompDGV.Size = New System.Drawing.Size(1331, 576)
        Me.KompDGV.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.T
        Me.PictureBox1.Location = New System.Drawing.Point(172, 30)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 24)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 105
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(576, 24)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(52, 26)
        Me.TextBox1.TabIndex = 100
        '
        'TrackBar2
        '
        Me.TrackBar2.Enabled = False
        Me.TrackBar2.Location = New System.Drawing.Point(220, 24)
        Me.TrackBar2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TrackBar2.Maximum = 400
        Me.TrackBar2.Minimum = 1
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(347, 69)
        Me.TrackBar2.TabIndex = 99
        Me.TrackBar2.Value = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PictureBox7)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.Fortryd)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.CheckBox1)
        Me.TabPage2.Controls.Add(Me.TrackbarTextBox)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.PersonComboBox)
        Me.TabPage2.Controls.Add(Me.TrackBar1)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TabPage2.Size = New System.Drawing.Size(1364, 664)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Udvidet - personlig"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PictureBox7
        '
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = My.Resources.Resources.T
        Me.PictureBox7.Location = New System.Drawing.Point(330, 30)
        Me.PictureBox7.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(25, 24)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 104
        Me.PictureBox7.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(13, 40)
        Me.Button2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(307, 34)
        Me.Button2.TabIndex = 103
        Me.Button2.Text = "Udvid række(r) ->"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Fortryd
        '
        Me.Fortryd.Location = New System.Drawing.Point(1175, 24)
        Me.Fortryd.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Fortryd.Name = "Fortryd"
        Me.Fortryd.Size = New System.Drawing.Size(251, 34)
        Me.Fortryd.TabIndex = 102
        Me.Fortryd.Text = "Fortryd alle ændringer foretaget"
        Me.Fortryd.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.ButtonRemoveGreen)
        Me.GroupBox2.Controls.Add(Me.CheckBoxRemove)
        Me.GroupBox2.Location = New System.Drawing.Point(1043, 5)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(102, 58)
        Me.GroupBox2.TabIndex = 101
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Fravælg"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(19, 25)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(22, 21)
        Me.CheckBox2.TabIndex = 97
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'ButtonRemoveGreen
        '
        Me.ButtonRemoveGreen.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonRemoveGreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ButtonRemoveGreen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonRemoveGreen.Location = New System.Drawing.Point(10, 17)
        Me.ButtonRemoveGreen.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ButtonRemoveGreen.Name = "ButtonRemoveGreen"
        Me.ButtonRemoveGreen.Size = New System.Drawing.Size(42, 37)
        Me.ButtonRemoveGreen.TabIndex = 94
        Me.ButtonRemoveGreen.UseVisualStyleBackColor = False
        '
        'CheckBoxRemove
        '
        Me.CheckBoxRemove.AutoSize = True
        Me.CheckBoxRemove.Checked = True
        Me.CheckBoxRemove.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRemove.Location = New System.Drawing.Point(67, 25)
        Me.CheckBoxRemove.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CheckBoxRemove.Name = "CheckBoxRemove"
        Me.CheckBoxRemove.Size = New System.Drawing.Size(22, 21)
        Me.CheckBoxRemove.TabIndex = 96
        Me.CheckBoxRemove.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.OplaeringButton)
        Me.GroupBox1.Controls.Add(Me.ButtonGreen)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSet)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(361, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(222, 58)
        Me.GroupBox1.TabIndex = 100
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vælg"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(152, 14)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 17)
        Me.Label4.TabIndex = 98
        Me.Label4.Text = "Oplæring"
        '
        'OplaeringButton
        '
        Me.OplaeringButton.BackColor = System.Drawing.Color.Red
        Me.OplaeringButton.Location = New System.Drawing.Point(157, 34)
        Me.OplaeringButton.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.OplaeringButton.Name = "OplaeringButton"
        Me.OplaeringButton.Size = New System.Drawing.Size(56, 20)
        Me.OplaeringButton.TabIndex = 97
        Me.OplaeringButton.UseVisualStyleBackColor = False
        '
        'ButtonGreen
        '
        Me.ButtonGreen.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonGreen.Location = New System.Drawing.Point(13, 18)
        Me.ButtonGreen.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ButtonGreen.Name = "ButtonGreen"
        Me.ButtonGreen.Size = New System.Drawing.Size(42, 37)
        Me.ButtonGreen.TabIndex = 93
        Me.ButtonGreen.UseVisualStyleBackColor = False
        '
        'CheckBoxSet
        '
        Me.CheckBoxSet.AutoSize = True
        Me.CheckBoxSet.Checked = True
        Me.CheckBoxSet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSet.Location = New System.Drawing.Point(73, 26)
        Me.CheckBoxSet.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CheckBoxSet.Name = "CheckBoxSet"
        Me.CheckBoxSet.Size = New System.Drawing.Size(22, 21)
        Me.CheckBoxSet.TabIndex = 95
        Me.CheckBoxSet.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightGreen
        Me.Button1.Location = New System.Drawing.Point(64, 18)
        Me.Button1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(42, 37)
        Me.Button1.TabIndex = 96
        Me.Button1.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(1224, -1)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(186, 24)
        Me.CheckBox1.TabIndex = 99
        Me.CheckBox1.Text = "Reload efter ændring"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'TrackbarTextBox
        '
        Me.TrackbarTextBox.Location = New System.Drawing.Point(950, 20)
        Me.TrackbarTextBox.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TrackbarTextBox.Name = "TrackbarTextBox"
        Me.TrackbarTextBox.ReadOnly = True
        Me.TrackbarTextBox.Size = New System.Drawing.Size(52, 26)
        Me.TrackbarTextBox.TabIndex = 98
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 91
        Me.Label2.Text = "Vælg person:"
        '
        'PersonComboBox
        '
        Me.PersonComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PersonComboBox.DropDownWidth = 190
        Me.PersonComboBox.FormattingEnabled = True
        Me.PersonComboBox.Location = New System.Drawing.Point(134, 6)
        Me.PersonComboBox.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.PersonComboBox.Name = "PersonComboBox"
        Me.PersonComboBox.Size = New System.Drawing.Size(183, 28)
        Me.PersonComboBox.TabIndex = 90
        '
        'TrackBar1
        '
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(594, 20)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TrackBar1.Maximum = 400
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(347, 69)
        Me.TrackBar1.TabIndex = 97
        Me.TrackBar1.Value = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Cursor = System.Windows.Forms.Cursors.Arrow
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DataGridView1.Location = New System.Drawing.Point(13, 72)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridView1.RowHeadersWidth = 62
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1331, 576)
        Me.DataGridView1.TabIndex = 89
        '
        'TypePanel
        '
        Me.TypePanel.BackColor = System.Drawing.Color.LightGray
        Me.TypePanel.Controls.Add(Me.CheckBox3)
        Me.TypePanel.Controls.Add(Me.TypeListBox1)
        Me.TypePanel.Location = New System.Drawing.Point(1400, 458)
        Me.TypePanel.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TypePanel.Name = "TypePanel"
        Me.TypePanel.Size = New System.Drawing.Size(251, 230)
        Me.TypePanel.TabIndex = 105
        Me.TypePanel.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(13, 6)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(85, 24)
        Me.CheckBox3.TabIndex = 65
        Me.CheckBox3.Text = "Vis alle"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'TypeListBox1
        '
        Me.TypeListBox1.CheckOnClick = True
        Me.TypeListBox1.FormattingEnabled = True
        Me.TypeListBox1.Location = New System.Drawing.Point(8, 30)
        Me.TypeListBox1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TypeListBox1.Name = "TypeListBox1"
        Me.TypeListBox1.Size = New System.Drawing.Size(225, 165)
        Me.TypeListBox1.TabIndex = 64
        '
        'LabelM1
        '
        Me.LabelM1.AutoSize = True
        Me.LabelM1.Location = New System.Drawing.Point(1051, 6)
        Me.LabelM1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM1.Name = "LabelM1"
        Me.LabelM1.Size = New System.Drawing.Size(35, 20)
        Me.LabelM1.TabIndex = 106
        Me.LabelM1.Text = "Jan"
        Me.LabelM1.Visible = False
        '
        'LabelM2
        '
        Me.LabelM2.AutoSize = True
        Me.LabelM2.Location = New System.Drawing.Point(1051, 32)
        Me.LabelM2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM2.Name = "LabelM2"
        Me.LabelM2.Size = New System.Drawing.Size(37, 20)
        Me.LabelM2.TabIndex = 107
        Me.LabelM2.Text = "Feb"
        Me.LabelM2.Visible = False
        '
        'LabelM4
        '
        Me.LabelM4.AutoSize = True
        Me.LabelM4.Location = New System.Drawing.Point(998, 47)
        Me.LabelM4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM4.Name = "LabelM4"
        Me.LabelM4.Size = New System.Drawing.Size(34, 20)
        Me.LabelM4.TabIndex = 108
        Me.LabelM4.Text = "Apr"
        Me.LabelM4.Visible = False
        '
        'LabelM3
        '
        Me.LabelM3.AutoSize = True
        Me.LabelM3.Location = New System.Drawing.Point(1051, 56)
        Me.LabelM3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM3.Name = "LabelM3"
        Me.LabelM3.Size = New System.Drawing.Size(36, 20)
        Me.LabelM3.TabIndex = 109
        Me.LabelM3.Text = "Mar"
        Me.LabelM3.Visible = False
        '
        'LabelM10
        '
        Me.LabelM10.AutoSize = True
        Me.LabelM10.Location = New System.Drawing.Point(1240, 25)
        Me.LabelM10.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM10.Name = "LabelM10"
        Me.LabelM10.Size = New System.Drawing.Size(34, 20)
        Me.LabelM10.TabIndex = 110
        Me.LabelM10.Text = "Okt"
        Me.LabelM10.Visible = False
        '
        'LabelM9
        '
        Me.LabelM9.AutoSize = True
        Me.LabelM9.Location = New System.Drawing.Point(1240, 6)
        Me.LabelM9.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM9.Name = "LabelM9"
        Me.LabelM9.Size = New System.Drawing.Size(38, 20)
        Me.LabelM9.TabIndex = 111
        Me.LabelM9.Text = "Sep"
        Me.LabelM9.Visible = False
        '
        'LabelM8
        '
        Me.LabelM8.AutoSize = True
        Me.LabelM8.Location = New System.Drawing.Point(1146, 66)
        Me.LabelM8.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM8.Name = "LabelM8"
        Me.LabelM8.Size = New System.Drawing.Size(38, 20)
        Me.LabelM8.TabIndex = 112
        Me.LabelM8.Text = "Aug"
        Me.LabelM8.Visible = False
        '
        'LabelM7
        '
        Me.LabelM7.AutoSize = True
        Me.LabelM7.Location = New System.Drawing.Point(1146, 56)
        Me.LabelM7.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM7.Name = "LabelM7"
        Me.LabelM7.Size = New System.Drawing.Size(29, 20)
        Me.LabelM7.TabIndex = 113
        Me.LabelM7.Text = "Jul"
        Me.LabelM7.Visible = False
        '
        'LabelM6
        '
        Me.LabelM6.AutoSize = True
        Me.LabelM6.Location = New System.Drawing.Point(1146, 32)
        Me.LabelM6.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM6.Name = "LabelM6"
        Me.LabelM6.Size = New System.Drawing.Size(35, 20)
        Me.LabelM6.TabIndex = 114
        Me.LabelM6.Text = "Jun"
        Me.LabelM6.Visible = False
        '
        'LabelM5
        '
        Me.LabelM5.AutoSize = True
        Me.LabelM5.Location = New System.Drawing.Point(1146, 6)
        Me.LabelM5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM5.Name = "LabelM5"
        Me.LabelM5.Size = New System.Drawing.Size(34, 20)
        Me.LabelM5.TabIndex = 115
        Me.LabelM5.Text = "Maj"
        Me.LabelM5.Visible = False
        '
        'LabelM11
        '
        Me.LabelM11.AutoSize = True
        Me.LabelM11.Location = New System.Drawing.Point(1240, 47)
        Me.LabelM11.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM11.Name = "LabelM11"
        Me.LabelM11.Size = New System.Drawing.Size(36, 20)
        Me.LabelM11.TabIndex = 116
        Me.LabelM11.Text = "Nov"
        Me.LabelM11.Visible = False
        '
        'LabelM12
        '
        Me.LabelM12.AutoSize = True
        Me.LabelM12.Location = New System.Drawing.Point(1240, 66)
        Me.LabelM12.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LabelM12.Name = "LabelM12"
        Me.LabelM12.Size = New System.Drawing.Size(38, 20)
        Me.LabelM12.TabIndex = 117
        Me.LabelM12.Text = "Dec"
        Me.LabelM12.Visible = False
        '
        'Kopi
        '
        Me.Kopi.Location = New System.Drawing.Point(19, 11)
        Me.Kopi.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Kopi.Name = "Kopi"
        Me.Kopi.Size = New System.Drawing.Size(230, 34)
        Me.Kopi.TabIndex = 118
        Me.Kopi.Text = "Kopier til udklipsholder"
        Me.Kopi.UseVisualStyleBackColor = True
        '
        'Kompetence
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1421, 805)
        Me.Controls.Add(Me.Kopi)
        Me.Controls.Add(Me.LabelM12)
        Me.Controls.Add(Me.LabelM11)
        Me.Controls.Add(Me.LabelM5)
        Me.Controls.Add(Me.LabelM6)
        Me.Controls.Add(Me.LabelM7)
        Me.Controls.Add(Me.LabelM8)
        Me.Controls.Add(Me.LabelM9)
        Me.Controls.Add(Me.LabelM10)
        Me.Controls.Add(Me.LabelM3)
        Me.Controls.Add(Me.LabelM4)
        Me.Controls.Add(Me.LabelM2)
        Me.Controls.Add(Me.LabelM1)
        Me.Controls.Add(Me.TypePanel)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.kompetencelabel)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "Kompetence"
        Me.Text = "Kompetence"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.KompDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypePanel.ResumeLayout(False)
        Me.TypePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents kompetencelabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGrupper As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents KompDGV As NORNETIX.ClassFastDataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Fortryd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonRemoveGreen As System.Windows.Forms.Button
    Friend WithEvents CheckBoxRemove As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OplaeringButton As System.Windows.Forms.Button
    Friend WithEvents ButtonGreen As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSet As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TrackbarTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PersonComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents DataGridView1 As NORNETIX.ClassFastDataGridView
    Friend WithEvents TypePanel As System.Windows.Forms.Panel
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents TypeListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelM1 As System.Windows.Forms.Label
    Friend WithEvents LabelM2 As System.Windows.Forms.Label
    Friend WithEvents LabelM4 As System.Windows.Forms.Label
    Friend WithEvents LabelM3 As System.Windows.Forms.Label
    Friend WithEvents LabelM10 As System.Windows.Forms.Label
    Friend WithEvents LabelM9 As System.Windows.Forms.Label
    Friend WithEvents LabelM8 As System.Windows.Forms.Label
    Friend WithEvents LabelM7 As System.Windows.Forms.Label
    Friend WithEvents LabelM6 As System.Windows.Forms.Label
    Friend WithEvents LabelM5 As System.Windows.Forms.Label
    Friend WithEvents LabelM11 As System.Windows.Forms.Label
    Friend WithEvents LabelM12 As System.Windows.Forms.Label
    Friend WithEvents Kopi As System.Windows.Forms.Button
End Class
