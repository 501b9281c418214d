Imports System

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WishAdmin_Perioder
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PeriodeDGV = New System.Windows.Forms.DataGridView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Opretny = New System.Windows.Forms.Button()
        Me.Tekst = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Runde3 = New System.Windows.Forms.TextBox()
        Me.Runde2 = New System.Windows.Forms.TextBox()
        Me.Runde1 = New System.Windows.Forms.TextBox()
        Me.Start = New System.Windows.Forms.TextBox()
        Me.Slut = New System.Windows.Forms.TextBox()
        Me.Gem = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Langde = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PeriodeDGV
        '
        Me.PeriodeDGV.AllowUserToAddRows = False
        Me.PeriodeDGV.AllowUserToDeleteRows = False
        Me.PeriodeDGV.AllowUserToOrderColumns = True
        Me.PeriodeDGV.AllowUserToResizeColumns = False
        Me.PeriodeDGV.AllowUserToResizeRows = False
        Me.PeriodeDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.PeriodeDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.DefaultCellStyle = DataGridViewCellStyle2
        Me.PeriodeDGV.EnableHeadersVisualStyles = False
        Me.PeriodeDGV.Location = New System.Drawing.Point(18, 105)
        Me.PeriodeDGV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PeriodeDGV.MultiSelect = False
        Me.PeriodeDGV.Name = "PeriodeDGV"
        Me.PeriodeDGV.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PeriodeDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.PeriodeDGV.RowHeadersVisible = False
        Me.PeriodeDGV.RowHeadersWidth = 51
        Me.PeriodeDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.PeriodeDGV.Size = New System.Drawing.Size(411, 462)
        Me.PeriodeDGV.TabIndex = 15
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(18, 69)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(178, 24)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "Vis tidligere perioder"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Opretny
        '
        Me.Opretny.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Opretny.Location = New System.Drawing.Point(18, 19)
        Me.Opretny.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Opretny.Name = "Opretny"
        Me.Opretny.Size = New System.Drawing.Size(411, 42)
        Me.Opretny.TabIndex = 48
        Me.Opretny.Text = "Opret ny periode"
        Me.Opretny.UseVisualStyleBackColor = True
        '
        'Tekst
        '
        Me.Tekst.Location = New System.Drawing.Point(18, 40)
        Me.Tekst.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Tekst.Multiline = True
        Me.Tekst.Name = "Tekst"
        Me.Tekst.Size = New System.Drawing.Size(237, 125)
        Me.Tekst.TabIndex = 49
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 15)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 20)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Tekst til perioden:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 191)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 20)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "Start dato:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 259)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 20)
        Me.Label6.TabIndex = 53
        Me.Label6.Text = "Slut dato"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(436, 40)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(63, 26)
        Me.NumericUpDown1.TabIndex = 55
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(436, 80)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(63, 26)
        Me.NumericUpDown2.TabIndex = 56
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(258, 45)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 20)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Min Norm timer (minus)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(269, 82)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 20)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "Max norm timer (plus)"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.FirstDayOfWeek = System.Windows.Forms.Day.Monday
        Me.MonthCalendar1.Location = New System.Drawing.Point(418, 129)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(14, 14, 14, 14)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.ShowWeekNumbers = True
        Me.MonthCalendar1.TabIndex = 59
        Me.MonthCalendar1.Visible = False
        '
        'Runde3
        '
        Me.Runde3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Runde3.Location = New System.Drawing.Point(18, 482)
        Me.Runde3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Runde3.Name = "Runde3"
        Me.Runde3.ReadOnly = True
        Me.Runde3.Size = New System.Drawing.Size(237, 26)
        Me.Runde3.TabIndex = 65
        Me.Runde3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Runde2
        '
        Me.Runde2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Runde2.Location = New System.Drawing.Point(18, 415)
        Me.Runde2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Runde2.Name = "Runde2"
        Me.Runde2.ReadOnly = True
        Me.Runde2.Size = New System.Drawing.Size(237, 26)
        Me.Runde2.TabIndex = 64
        Me.Runde2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Runde1
        '
        Me.Runde1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Runde1.Location = New System.Drawing.Point(18, 346)
        Me.Runde1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Runde1.Name = "Runde1"
        Me.Runde1.ReadOnly = True
        Me.Runde1.Size = New System.Drawing.Size(237, 26)
        Me.Runde1.TabIndex = 63
        Me.Runde1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Start
        '
        Me.Start.BackColor = System.Drawing.Color.LightBlue
        Me.Start.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Start.Location = New System.Drawing.Point(18, 215)
        Me.Start.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Start.Name = "Start"
        Me.Start.ReadOnly = True
        Me.Start.Size = New System.Drawing.Size(237, 26)
        Me.Start.TabIndex = 61
        Me.Start.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Slut
        '
        Me.Slut.BackColor = System.Drawing.Color.LightBlue
        Me.Slut.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Slut.Location = New System.Drawing.Point(18, 282)
        Me.Slut.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Slut.Name = "Slut"
        Me.Slut.ReadOnly = True
        Me.Slut.Size = New System.Drawing.Size(237, 26)
        Me.Slut.TabIndex = 66
        Me.Slut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Gem
        '
        Me.Gem.Location = New System.Drawing.Point(405, 529)
        Me.Gem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Gem.Name = "Gem"
        Me.Gem.Size = New System.Drawing.Size(112, 35)
        Me.Gem.TabIndex = 67
        Me.Gem.Text = "Opret"
        Me.Gem.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 321)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(246, 20)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "1. interval starter (Kan overbooke)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 391)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(400, 20)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "2. interval starter (Kan ikke overbooke efter denne dato)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 459)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(393, 20)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Deadline for ønsker (Kan ønske til og med denne dato)"
        '
        'Langde
        '
        Me.Langde.BackColor = System.Drawing.Color.LightGray
        Me.Langde.Enabled = False
        Me.Langde.Location = New System.Drawing.Point(261, 282)
        Me.Langde.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Langde.Name = "Langde"
        Me.Langde.ReadOnly = True
        Me.Langde.Size = New System.Drawing.Size(138, 26)
        Me.Langde.TabIndex = 71
        Me.Langde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MonthCalendar1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Cancel)
        Me.Panel1.Controls.Add(Me.Tekst)
        Me.Panel1.Controls.Add(Me.Langde)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.NumericUpDown2)
        Me.Panel1.Controls.Add(Me.Gem)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Slut)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Runde3)
        Me.Panel1.Controls.Add(Me.Start)
        Me.Panel1.Controls.Add(Me.Runde2)
        Me.Panel1.Controls.Add(Me.Runde1)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(438, 2)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(546, 589)
        Me.Panel1.TabIndex = 72
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(17, 530)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 35)
        Me.Button1.TabIndex = 73
        Me.Button1.Text = "Slet"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(284, 529)
        Me.Cancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(112, 35)
        Me.Cancel.TabIndex = 72
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'WishAdmin_Perioder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 595)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Opretny)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.PeriodeDGV)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WishAdmin_Perioder"
        Me.Text = "WishAdmin_Perioder"
        CType(Me.PeriodeDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents PeriodeDGV As DataGridView
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Opretny As Button
    Friend WithEvents Tekst As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents Runde3 As TextBox
    Friend WithEvents Runde2 As TextBox
    Friend WithEvents Runde1 As TextBox
    Friend WithEvents Start As TextBox
    Friend WithEvents Slut As TextBox
    Friend WithEvents Gem As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Langde As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Cancel As Button
    Friend WithEvents Button1 As Button
End Class
