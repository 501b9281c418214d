Partial Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(37, 20)
        Me.Label58.TabIndex = 27
        Me.Label58.Text = "Fre."
        '
        'u5
        '
        Me.u5.Location = New System.Drawing.Point(669, 34)
        Me.u5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.u5.Multiline = True
        Me.u5.Name = "u5"
        Me.u5.Size = New System.Drawing.Size(154, 144)
        Me.u5.TabIndex = 11
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(614, 9)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(44, 20)
        Me.Label57.TabIndex = 26
        Me.Label57.Text = "Tors."
        '
        'u6
        '
        Me.u6.Location = New System.Drawing.Point(834, 34)
        Me.u6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.u6.Multiline = True
        Me.u6.Name = "u6"
        Me.u6.Size = New System.Drawing.Size(154, 144)
        Me.u6.TabIndex = 12
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(452, 9)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(42, 20)
        Me.Label56.TabIndex = 25
        Me.Label56.Text = "Ons."
        '
        'u7
        '
        Me.u7.Location = New System.Drawing.Point(999, 34)
        Me.u7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.u7.Multiline = True
        Me.u7.Name = "u7"
        Me.u7.Size = New System.Drawing.Size(154, 144)
        Me.u7.TabIndex = 13
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(118, 9)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(44, 20)
        Me.Label48.TabIndex = 17
        Me.Label48.Text = "Man."
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(290, 9)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(38, 20)
        Me.Label49.TabIndex = 18
        Me.Label49.Text = "Tirs."
        '
        'Beskrivelse_ens_alle_uger
        '
        Me.Beskrivelse_ens_alle_uger.AutoSize = True
        Me.Beskrivelse_ens_alle_uger.Location = New System.Drawing.Point(8, 5)
        Me.Beskrivelse_ens_alle_uger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Beskrivelse_ens_alle_uger.Name = "Beskrivelse_ens_alle_uger"
        Me.Beskrivelse_ens_alle_uger.Size = New System.Drawing.Size(126, 24)
        Me.Beskrivelse_ens_alle_uger.TabIndex = 38
        Me.Beskrivelse_ens_alle_uger.Text = "Ens alle uger"
        Me.Beskrivelse_ens_alle_uger.UseVisualStyleBackColor = True
        '
        'Beskrivelse_forskel_paa_uger
        '
        Me.Beskrivelse_forskel_paa_uger.AutoSize = True
        Me.Beskrivelse_forskel_paa_uger.Location = New System.Drawing.Point(146, 5)
        Me.Beskrivelse_forskel_paa_uger.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Beskrivelse_forskel_paa_uger.Name = "Beskrivelse_forskel_paa_uger"
        Me.Beskrivelse_forskel_paa_uger.Size = New System.Drawing.Size(144, 24)
        Me.Beskrivelse_forskel_paa_uger.TabIndex = 39
        Me.Beskrivelse_forskel_paa_uger.Text = "Forskel på uger"
        Me.Beskrivelse_forskel_paa_uger.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(1113, 51)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(42, 20)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Søn."
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(951, 51)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(36, 20)
        Me.Label54.TabIndex = 23
        Me.Label54.Text = "Lør."
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(786, 51)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(37, 20)
        Me.Label53.TabIndex = 22
        Me.Label53.Text = "Fre."
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(618, 51)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(44, 20)
        Me.Label52.TabIndex = 21
        Me.Label52.Text = "Tors."
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(453, 51)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(42, 20)
        Me.Label51.TabIndex = 20
        Me.Label51.Text = "Ons."
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(288, 51)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(38, 20)
        Me.Label50.TabIndex = 19
        Me.Label50.Text = "Tirs."
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(117, 51)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(44, 20)
        Me.Label47.TabIndex = 16
        Me.Label47.Text = "Man."
        '
        'Ligeuger
        '
        Me.Ligeuger.AutoSize = True
        Me.Ligeuger.Location = New System.Drawing.Point(8, 51)
        Me.Ligeuger.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Ligeuger.Name = "Ligeuger"
        Me.Ligeuger.Size = New System.Drawing.Size(75, 20)
        Me.Ligeuger.TabIndex = 14
        Me.Ligeuger.Text = "Lige uger"
        '
        'l7
        '
        Me.l7.Location = New System.Drawing.Point(998, 78)
        Me.l7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l7.Multiline = True
        Me.l7.Name = "l7"
        Me.l7.Size = New System.Drawing.Size(154, 144)
        Me.l7.TabIndex = 6
        '
        'l6
        '
        Me.l6.Location = New System.Drawing.Point(832, 78)
        Me.l6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l6.Multiline = True
        Me.l6.Name = "l6"
        Me.l6.Size = New System.Drawing.Size(154, 144)
        Me.l6.TabIndex = 5
        '
        'l5
        '
        Me.l5.Location = New System.Drawing.Point(668, 78)
        Me.l5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l5.Multiline = True
        Me.l5.Name = "l5"
        Me.l5.Size = New System.Drawing.Size(154, 144)
        Me.l5.TabIndex = 4
        '
        'l4
        '
        Me.l4.Location = New System.Drawing.Point(502, 78)
        Me.l4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l4.Multiline = True
        Me.l4.Name = "l4"
        Me.l4.Size = New System.Drawing.Size(154, 144)
        Me.l4.TabIndex = 3
        '
        'l3
        '
        Me.l3.Location = New System.Drawing.Point(338, 78)
        Me.l3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l3.Multiline = True
        Me.l3.Name = "l3"
        Me.l3.Size = New System.Drawing.Size(154, 144)
        Me.l3.TabIndex = 2
        '
        'l2
        '
        Me.l2.Location = New System.Drawing.Point(172, 78)
        Me.l2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l2.Multiline = True
        Me.l2.Name = "l2"
        Me.l2.Size = New System.Drawing.Size(154, 144)
        Me.l2.TabIndex = 1
        '
        'l1
        '
        Me.l1.Location = New System.Drawing.Point(8, 78)
        Me.l1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.l1.Multiline = True
        Me.l1.Name = "l1"
        Me.l1.Size = New System.Drawing.Size(154, 144)
        Me.l1.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.GB8)
        Me.TabPage8.Location = New System.Drawing.Point(4, 29)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage8.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Generelt"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'GB8
        '
        Me.GB8.Controls.Add(Me.GroupBox6)
        Me.GB8.Controls.Add(Me.GroupBox5)
        Me.GB8.Controls.Add(Me.GroupBox3)
        Me.GB8.Controls.Add(Me.Button14)
        Me.GB8.Controls.Add(Me.GroupBoxGenerelt)
        Me.GB8.Controls.Add(Me.AutofordelingBox)
        Me.GB8.Controls.Add(Me.Button7)
        Me.GB8.Controls.Add(Me.GroupBox1)
        Me.GB8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB8.Enabled = False
        Me.GB8.Location = New System.Drawing.Point(4, 5)
        Me.GB8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB8.Name = "GB8"
        Me.GB8.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB8.Size = New System.Drawing.Size(1330, 482)
        Me.GB8.TabIndex = 45
        Me.GB8.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label100)
        Me.GroupBox6.Controls.Add(Me.infoListBox)
        Me.GroupBox6.Location = New System.Drawing.Point(634, 401)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Size = New System.Drawing.Size(486, 70)
        Me.GroupBox6.TabIndex = 66
        Me.GroupBox6.TabStop = False
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(18, 18)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(232, 20)
        Me.Label100.TabIndex = 60
        Me.Label100.Text = "Information kan se denne vagt: "
        '
        'infoListBox
        '
        Me.infoListBox.CheckOnClick = True
        Me.infoListBox.FormattingEnabled = True
        Me.infoListBox.Location = New System.Drawing.Point(254, 17)
        Me.infoListBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.infoListBox.Name = "infoListBox"
        Me.infoListBox.Size = New System.Drawing.Size(232, 50)
        Me.infoListBox.TabIndex = 59
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label98)
        Me.GroupBox5.Controls.Add(Me.LookBackDays)
        Me.GroupBox5.Location = New System.Drawing.Point(636, 294)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Size = New System.Drawing.Size(486, 49)
        Me.GroupBox5.TabIndex = 65
        Me.GroupBox5.TabStop = False
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(94, 18)
        Me.Label98.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(390, 20)
        Me.Label98.TabIndex = 45
        Me.Label98.Text = "Antal dage man ser funktion tilbage i tiden (Læseplan)"
        '
        'LookBackDays
        '
        Me.LookBackDays.Location = New System.Drawing.Point(6, 15)
        Me.LookBackDays.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LookBackDays.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.LookBackDays.Name = "LookBackDays"
        Me.LookBackDays.Size = New System.Drawing.Size(80, 26)
        Me.LookBackDays.TabIndex = 44
        Me.LookBackDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ShowAsGroup)
        Me.GroupBox3.Location = New System.Drawing.Point(636, 345)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(486, 57)
        Me.GroupBox3.TabIndex = 64
        Me.GroupBox3.TabStop = False
        '
        'ShowAsGroup
        '
        Me.ShowAsGroup.AutoSize = True
        Me.ShowAsGroup.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ShowAsGroup.Location = New System.Drawing.Point(20, 15)
        Me.ShowAsGroup.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowAsGroup.Name = "ShowAsGroup"
        Me.ShowAsGroup.Size = New System.Drawing.Size(348, 44)
        Me.ShowAsGroup.TabIndex = 57
        Me.ShowAsGroup.Text = "Mulighed for søgning i grupper på personale " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "der har denne kompetence"
        Me.ShowAsGroup.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ShowAsGroup.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(1203, 391)
        Me.Button14.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(112, 68)
        Me.Button14.TabIndex = 63
        Me.Button14.Text = "<"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'GroupBoxGenerelt
        '
        Me.GroupBoxGenerelt.Controls.Add(Me.DoNotAutoFordel)
        Me.GroupBoxGenerelt.Controls.Add(Me.Ejfjern)
        Me.GroupBoxGenerelt.Controls.Add(Me.Label93)
        Me.GroupBoxGenerelt.Controls.Add(Me.EjFjernPanel)
        Me.GroupBoxGenerelt.Controls.Add(Me.MedPaaDagoversigten)
        Me.GroupBoxGenerelt.Controls.Add(Me.Aktuelbemanding)
        Me.GroupBoxGenerelt.Controls.Add(Me.Print)
        Me.GroupBoxGenerelt.Controls.Add(Me.MedPaaNavneOversigt)
        Me.GroupBoxGenerelt.Location = New System.Drawing.Point(28, 11)
        Me.GroupBoxGenerelt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxGenerelt.Name = "GroupBoxGenerelt"
        Me.GroupBoxGenerelt.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxGenerelt.Size = New System.Drawing.Size(584, 142)
        Me.GroupBoxGenerelt.TabIndex = 53
        Me.GroupBoxGenerelt.TabStop = False
        '
        'DoNotAutoFordel
        '
        Me.DoNotAutoFordel.AutoSize = True
        Me.DoNotAutoFordel.Location = New System.Drawing.Point(306, 86)
        Me.DoNotAutoFordel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DoNotAutoFordel.Name = "DoNotAutoFordel"
        Me.DoNotAutoFordel.Size = New System.Drawing.Size(277, 24)
        Me.DoNotAutoFordel.TabIndex = 55
        Me.DoNotAutoFordel.Text = "Må ikke autofordeles efter statistik"
        Me.DoNotAutoFordel.UseVisualStyleBackColor = True
        '
        'Ejfjern
        '
        Me.Ejfjern.AutoSize = True
        Me.Ejfjern.Location = New System.Drawing.Point(15, 51)
        Me.Ejfjern.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ejfjern.Name = "Ejfjern"
        Me.Ejfjern.Size = New System.Drawing.Size(22, 21)
        Me.Ejfjern.TabIndex = 40
        Me.Ejfjern.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ejfjern.UseVisualStyleBackColor = True
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(39, 46)
        Me.Label93.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(321, 40)
        Me.Label93.TabIndex = 14
        Me.Label93.Text = "Ej fjern (Ansat fjernes ej fra listen af ubrugt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "personale, ved indsættelse i denne funktion)"
        '
        'EjFjernPanel
        '
        Me.EjFjernPanel.Controls.Add(Me.Label92)
        Me.EjFjernPanel.Controls.Add(Me.Label91)
        Me.EjFjernPanel.Controls.Add(Me.Label90)
        Me.EjFjernPanel.Controls.Add(Me.Label89)
        Me.EjFjernPanel.Controls.Add(Me.Label88)
        Me.EjFjernPanel.Controls.Add(Me.Label87)
        Me.EjFjernPanel.Controls.Add(Me.Label86)
        Me.EjFjernPanel.Controls.Add(Me.Ej6)
        Me.EjFjernPanel.Controls.Add(Me.Ej5)
        Me.EjFjernPanel.Controls.Add(Me.Ej4)
        Me.EjFjernPanel.Controls.Add(Me.Ej3)
        Me.EjFjernPanel.Controls.Add(Me.Ej2)
        Me.EjFjernPanel.Controls.Add(Me.Ej1)
        Me.EjFjernPanel.Controls.Add(Me.Ej0)
        Me.EjFjernPanel.Location = New System.Drawing.Point(357, 34)
        Me.EjFjernPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.EjFjernPanel.Name = "EjFjernPanel"
        Me.EjFjernPanel.Size = New System.Drawing.Size(224, 52)
        Me.EjFjernPanel.TabIndex = 54
        Me.EjFjernPanel.Visible = False
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(190, 2)
        Me.Label92.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(20, 20)
        Me.Label92.TabIndex = 13
        Me.Label92.Text = "S"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(158, 2)
        Me.Label91.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(18, 20)
        Me.Label91.TabIndex = 12
        Me.Label91.Text = "L"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(128, 2)
        Me.Label90.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(19, 20)
        Me.Label90.TabIndex = 11
        Me.Label90.Text = "F"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(96, 2)
        Me.Label89.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(18, 20)
        Me.Label89.TabIndex = 10
        Me.Label89.Text = "T"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(66, 2)
        Me.Label88.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(21, 20)
        Me.Label88.TabIndex = 9
        Me.Label88.Text = "O"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(36, 2)
        Me.Label87.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(18, 20)
        Me.Label87.TabIndex = 8
        Me.Label87.Text = "T"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(4, 2)
        Me.Label86.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(22, 20)
        Me.Label86.TabIndex = 7
        Me.Label86.Text = "M"
        '
        'Ej6
        '
        Me.Ej6.AutoSize = True
        Me.Ej6.Location = New System.Drawing.Point(186, 26)
        Me.Ej6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej6.Name = "Ej6"
        Me.Ej6.Size = New System.Drawing.Size(22, 21)
        Me.Ej6.TabIndex = 6
        Me.Ej6.UseVisualStyleBackColor = True
        '
        'Ej5
        '
        Me.Ej5.AutoSize = True
        Me.Ej5.Location = New System.Drawing.Point(156, 26)
        Me.Ej5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej5.Name = "Ej5"
        Me.Ej5.Size = New System.Drawing.Size(22, 21)
        Me.Ej5.TabIndex = 5
        Me.Ej5.UseVisualStyleBackColor = True
        '
        'Ej4
        '
        Me.Ej4.AutoSize = True
        Me.Ej4.Location = New System.Drawing.Point(126, 26)
        Me.Ej4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej4.Name = "Ej4"
        Me.Ej4.Size = New System.Drawing.Size(22, 21)
        Me.Ej4.TabIndex = 4
        Me.Ej4.UseVisualStyleBackColor = True
        '
        'Ej3
        '
        Me.Ej3.AutoSize = True
        Me.Ej3.Location = New System.Drawing.Point(96, 26)
        Me.Ej3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej3.Name = "Ej3"
        Me.Ej3.Size = New System.Drawing.Size(22, 21)
        Me.Ej3.TabIndex = 3
        Me.Ej3.UseVisualStyleBackColor = True
        '
        'Ej2
        '
        Me.Ej2.AutoSize = True
        Me.Ej2.Location = New System.Drawing.Point(66, 26)
        Me.Ej2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej2.Name = "Ej2"
        Me.Ej2.Size = New System.Drawing.Size(22, 21)
        Me.Ej2.TabIndex = 2
        Me.Ej2.UseVisualStyleBackColor = True
        '
        'Ej1
        '
        Me.Ej1.AutoSize = True
        Me.Ej1.Location = New System.Drawing.Point(36, 26)
        Me.Ej1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej1.Name = "Ej1"
        Me.Ej1.Size = New System.Drawing.Size(22, 21)
        Me.Ej1.TabIndex = 1
        Me.Ej1.UseVisualStyleBackColor = True
        '
        'Ej0
        '
        Me.Ej0.AutoSize = True
        Me.Ej0.Location = New System.Drawing.Point(6, 26)
        Me.Ej0.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Ej0.Name = "Ej0"
        Me.Ej0.Size = New System.Drawing.Size(22, 21)
        Me.Ej0.TabIndex = 0
        Me.Ej0.UseVisualStyleBackColor = True
        '
        'MedPaaDagoversigten
        '
        Me.MedPaaDagoversigten.AutoSize = True
        Me.MedPaaDagoversigten.Checked = True
        Me.MedPaaDagoversigten.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MedPaaDagoversigten.Location = New System.Drawing.Point(15, 111)
        Me.MedPaaDagoversigten.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MedPaaDagoversigten.Name = "MedPaaDagoversigten"
        Me.MedPaaDagoversigten.Size = New System.Drawing.Size(250, 24)
        Me.MedPaaDagoversigten.TabIndex = 53
        Me.MedPaaDagoversigten.Text = "Skal med på ""Dagsoversigten"""
        Me.MedPaaDagoversigten.UseVisualStyleBackColor = True
        '
        'Aktuelbemanding
        '
        Me.Aktuelbemanding.AutoSize = True
        Me.Aktuelbemanding.Location = New System.Drawing.Point(15, 15)
        Me.Aktuelbemanding.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Aktuelbemanding.Name = "Aktuelbemanding"
        Me.Aktuelbemanding.Size = New System.Drawing.Size(285, 24)
        Me.Aktuelbemanding.TabIndex = 39
        Me.Aktuelbemanding.Text = "Aktuel bemanding (sammentælling)"
        Me.Aktuelbemanding.UseVisualStyleBackColor = True
        '
        'Print
        '
        Me.Print.AutoSize = True
        Me.Print.Checked = True
        Me.Print.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Print.Location = New System.Drawing.Point(306, 111)
        Me.Print.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Print.Name = "Print"
        Me.Print.Size = New System.Drawing.Size(188, 24)
        Me.Print.TabIndex = 39
        Me.Print.Text = "Skal kunne printes ud"
        Me.Print.UseVisualStyleBackColor = True
        '
        'MedPaaNavneOversigt
        '
        Me.MedPaaNavneOversigt.AutoSize = True
        Me.MedPaaNavneOversigt.Checked = True
        Me.MedPaaNavneOversigt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MedPaaNavneOversigt.Location = New System.Drawing.Point(15, 86)
        Me.MedPaaNavneOversigt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MedPaaNavneOversigt.Name = "MedPaaNavneOversigt"
        Me.MedPaaNavneOversigt.Size = New System.Drawing.Size(197, 24)
        Me.MedPaaNavneOversigt.TabIndex = 52
        Me.MedPaaNavneOversigt.Text = "Skal med på ""Oversigt"""
        Me.MedPaaNavneOversigt.UseVisualStyleBackColor = True
        '
        'AutofordelingBox
        '
        Me.AutofordelingBox.Controls.Add(Me.FordelLigeligtDage)
        Me.AutofordelingBox.Controls.Add(Me.SkalIndsaette)
        Me.AutofordelingBox.Controls.Add(Me.Label46)
        Me.AutofordelingBox.Controls.Add(Me.CheckBox2)
        Me.AutofordelingBox.Controls.Add(Me.Label39)
        Me.AutofordelingBox.Controls.Add(Me.Funktions_regler)
        Me.AutofordelingBox.Controls.Add(Me.AntalDageITræk)
        Me.AutofordelingBox.Controls.Add(Me.FordelLigeligt)
        Me.AutofordelingBox.Controls.Add(Me.StatPanel)
        Me.AutofordelingBox.Location = New System.Drawing.Point(28, 151)
        Me.AutofordelingBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AutofordelingBox.Name = "AutofordelingBox"
        Me.AutofordelingBox.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AutofordelingBox.Size = New System.Drawing.Size(584, 325)
        Me.AutofordelingBox.TabIndex = 51
        Me.AutofordelingBox.TabStop = False
        Me.AutofordelingBox.Text = "Autofordeling"
        '
        'FordelLigeligtDage
        '
        Me.FordelLigeligtDage.AutoSize = True
        Me.FordelLigeligtDage.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.FordelLigeligtDage.Location = New System.Drawing.Point(46, 125)
        Me.FordelLigeligtDage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FordelLigeligtDage.Name = "FordelLigeligtDage"
        Me.FordelLigeligtDage.Size = New System.Drawing.Size(364, 24)
        Me.FordelLigeligtDage.TabIndex = 57
        Me.FordelLigeligtDage.Text = "Skal fordeles ligeligt, uanset antal mødte dage."
        Me.FordelLigeligtDage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.FordelLigeligtDage.UseVisualStyleBackColor = True
        '
        'SkalIndsaette
        '
        Me.SkalIndsaette.AutoSize = True
        Me.SkalIndsaette.Location = New System.Drawing.Point(81, 45)
        Me.SkalIndsaette.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SkalIndsaette.Name = "SkalIndsaette"
        Me.SkalIndsaette.Size = New System.Drawing.Size(283, 24)
        Me.SkalIndsaette.TabIndex = 56
        Me.SkalIndsaette.Text = "Skal være samme person alle dage"
        Me.SkalIndsaette.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(9, 268)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(165, 20)
        Me.Label46.TabIndex = 46
        Me.Label46.Text = "Anvend begrænsning:"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(46, 152)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(479, 44)
        Me.CheckBox2.TabIndex = 52
        Me.CheckBox2.Text = "Ved autofordeling udregnes statistikken normalt 6 mdr tilbage i " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "tiden og frem"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(76, 25)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(406, 20)
        Me.Label39.TabIndex = 44
        Me.Label39.Text = "Antal dage i træk man skal forsøges fordelt til funktionen"
        '
        'Funktions_regler
        '
        Me.Funktions_regler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Funktions_regler.FormattingEnabled = True
        Me.Funktions_regler.Location = New System.Drawing.Point(9, 289)
        Me.Funktions_regler.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Funktions_regler.Name = "Funktions_regler"
        Me.Funktions_regler.Size = New System.Drawing.Size(564, 28)
        Me.Funktions_regler.TabIndex = 45
        '
        'AntalDageITræk
        '
        Me.AntalDageITræk.Location = New System.Drawing.Point(14, 22)
        Me.AntalDageITræk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AntalDageITræk.Maximum = New Decimal(New Integer() {7, 0, 0, 0})
        Me.AntalDageITræk.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.AntalDageITræk.Name = "AntalDageITræk"
        Me.AntalDageITræk.Size = New System.Drawing.Size(58, 26)
        Me.AntalDageITræk.TabIndex = 43
        Me.AntalDageITræk.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FordelLigeligt
        '
        Me.FordelLigeligt.AutoSize = True
        Me.FordelLigeligt.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.FordelLigeligt.Location = New System.Drawing.Point(46, 78)
        Me.FordelLigeligt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FordelLigeligt.Name = "FordelLigeligt"
        Me.FordelLigeligt.Size = New System.Drawing.Size(429, 44)
        Me.FordelLigeligt.TabIndex = 47
        Me.FordelLigeligt.Text = "Alle der har kompetence til denne funktion, skal fordeles" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ligeligt, uanset a" &
    "ntal af øvrige kompetencer."
        Me.FordelLigeligt.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.FordelLigeligt.UseVisualStyleBackColor = True
        '
        'StatPanel
        '
        Me.StatPanel.Controls.Add(Me.Label62)
        Me.StatPanel.Controls.Add(Me.StatRegnAntalFoer)
        Me.StatPanel.Controls.Add(Me.StatRegnAntalEfter)
        Me.StatPanel.Controls.Add(Me.Label63)
        Me.StatPanel.Enabled = False
        Me.StatPanel.Location = New System.Drawing.Point(56, 194)
        Me.StatPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StatPanel.Name = "StatPanel"
        Me.StatPanel.Size = New System.Drawing.Size(384, 75)
        Me.StatPanel.TabIndex = 55
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(14, 15)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(228, 20)
        Me.Label62.TabIndex = 53
        Me.Label62.Text = "Regn antal dage tilbage i tiden:"
        '
        'StatRegnAntalFoer
        '
        Me.StatRegnAntalFoer.Location = New System.Drawing.Point(250, 2)
        Me.StatRegnAntalFoer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StatRegnAntalFoer.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.StatRegnAntalFoer.Name = "StatRegnAntalFoer"
        Me.StatRegnAntalFoer.Size = New System.Drawing.Size(93, 26)
        Me.StatRegnAntalFoer.TabIndex = 49
        '
        'StatRegnAntalEfter
        '
        Me.StatRegnAntalEfter.Location = New System.Drawing.Point(250, 38)
        Me.StatRegnAntalEfter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StatRegnAntalEfter.Maximum = New Decimal(New Integer() {183, 0, 0, 0})
        Me.StatRegnAntalEfter.Name = "StatRegnAntalEfter"
        Me.StatRegnAntalEfter.Size = New System.Drawing.Size(93, 26)
        Me.StatRegnAntalEfter.TabIndex = 48
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(16, 40)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(227, 20)
        Me.Label63.TabIndex = 54
        Me.Label63.Text = "Og regn antal dagefrem i tiden:"
        '
        'Button7
        '
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(1203, 15)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(112, 368)
        Me.Button7.TabIndex = 41
        Me.Button7.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label84)
        Me.GroupBox1.Controls.Add(Me.MaxFarve)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Farve_baggrund_funktion)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.MF)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.C)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.B)
        Me.GroupBox1.Location = New System.Drawing.Point(636, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(486, 278)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Farver"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(69, 71)
        Me.Label84.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(289, 40)
        Me.Label84.TabIndex = 45
        Me.Label84.Text = "Max farve - hele feltet får denne farve, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "hvis antallet af personale er " &
    "overskredet"
        '
        'MaxFarve
        '
        Me.MaxFarve.BackColor = System.Drawing.Color.White
        Me.MaxFarve.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MaxFarve.Location = New System.Drawing.Point(20, 69)
        Me.MaxFarve.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaxFarve.Name = "MaxFarve"
        Me.MaxFarve.Size = New System.Drawing.Size(38, 39)
        Me.MaxFarve.TabIndex = 44
        Me.MaxFarve.TabStop = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(44, 248)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(245, 24)
        Me.CheckBox1.TabIndex = 43
        Me.CheckBox1.Text = "Standard farve (WhiteSmoke)"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(69, 206)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(341, 40)
        Me.Label40.TabIndex = 42
        Me.Label40.Text = "Får denne farve i rubrikken med funktionnavnet" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(til venstre på planen)"
        '
        'Farve_baggrund_funktion
        '
        Me.Farve_baggrund_funktion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Farve_baggrund_funktion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Farve_baggrund_funktion.Location = New System.Drawing.Point(20, 205)
        Me.Farve_baggrund_funktion.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Farve_baggrund_funktion.Name = "Farve_baggrund_funktion"
        Me.Farve_baggrund_funktion.Size = New System.Drawing.Size(38, 39)
        Me.Farve_baggrund_funktion.TabIndex = 41
        Me.Farve_baggrund_funktion.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(69, 25)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(313, 40)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "Minimum farve - hele feltet får denne farve, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "hvis ikke antallet af personale e" &
    "r opnået"
        '
        'MF
        '
        Me.MF.BackColor = System.Drawing.Color.White
        Me.MF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MF.Location = New System.Drawing.Point(20, 22)
        Me.MF.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MF.Name = "MF"
        Me.MF.Size = New System.Drawing.Size(38, 39)
        Me.MF.TabIndex = 0
        Me.MF.TabStop = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(69, 168)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(350, 20)
        Me.Label28.TabIndex = 40
        Me.Label28.Text = "Funktion farves på 'Oversigten' og personlig plan"
        '
        'C
        '
        Me.C.BackColor = System.Drawing.Color.White
        Me.C.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.C.Location = New System.Drawing.Point(20, 158)
        Me.C.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.C.Name = "C"
        Me.C.Size = New System.Drawing.Size(38, 39)
        Me.C.TabIndex = 1
        Me.C.TabStop = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(69, 115)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(283, 40)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "Break - laver en skillelinie i denne farve " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "efter funktionen"
        '
        'B
        '
        Me.B.BackColor = System.Drawing.Color.White
        Me.B.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.B.Location = New System.Drawing.Point(20, 114)
        Me.B.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.B.Name = "B"
        Me.B.Size = New System.Drawing.Size(38, 39)
        Me.B.TabIndex = 37
        Me.B.TabStop = False
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.GB9)
        Me.TabPage9.Location = New System.Drawing.Point(4, 29)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage9.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "Rækkefølge"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'GB9
        '
        Me.GB9.Controls.Add(Me.gem)
        Me.GB9.Controls.Add(Me.Printdgv1)
        Me.GB9.Controls.Add(Me.Printdgv2)
        Me.GB9.Controls.Add(Me.Sorter2)
        Me.GB9.Controls.Add(Me.Sorter1)
        Me.GB9.Controls.Add(Me.Button15)
        Me.GB9.Controls.Add(Me.Down1)
        Me.GB9.Controls.Add(Me.Up1)
        Me.GB9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB9.Enabled = False
        Me.GB9.Location = New System.Drawing.Point(4, 5)
        Me.GB9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB9.Name = "GB9"
        Me.GB9.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB9.Size = New System.Drawing.Size(1330, 482)
        Me.GB9.TabIndex = 38
        Me.GB9.TabStop = False
        '
        'gem
        '
        Me.gem.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gem.Location = New System.Drawing.Point(1203, 15)
        Me.gem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.gem.Name = "gem"
        Me.gem.Size = New System.Drawing.Size(112, 366)
        Me.gem.TabIndex = 67
        Me.gem.Text = "Gem"
        Me.gem.UseVisualStyleBackColor = True
        '
        'Printdgv1
        '
        Me.Printdgv1.AllowUserToAddRows = False
        Me.Printdgv1.AllowUserToDeleteRows = False
        Me.Printdgv1.AllowUserToOrderColumns = True
        Me.Printdgv1.AllowUserToResizeColumns = False
        Me.Printdgv1.AllowUserToResizeRows = False
        Me.Printdgv1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Printdgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Printdgv1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Printdgv1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Printdgv1.Location = New System.Drawing.Point(398, 51)
        Me.Printdgv1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Printdgv1.MultiSelect = False
        Me.Printdgv1.Name = "Printdgv1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.Printdgv1.RowHeadersVisible = False
        Me.Printdgv1.RowHeadersWidth = 62
        Me.Printdgv1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Printdgv1.Size = New System.Drawing.Size(440, 418)
        Me.Printdgv1.TabIndex = 10
        '
        'Printdgv2
        '
        Me.Printdgv2.AllowUserToAddRows = False
        Me.Printdgv2.AllowUserToDeleteRows = False
        Me.Printdgv2.AllowUserToOrderColumns = True
        Me.Printdgv2.AllowUserToResizeColumns = False
        Me.Printdgv2.AllowUserToResizeRows = False
        Me.Printdgv2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.Printdgv2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv2.DefaultCellStyle = DataGridViewCellStyle5
        Me.Printdgv2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.Printdgv2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Printdgv2.Location = New System.Drawing.Point(398, 54)
        Me.Printdgv2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Printdgv2.MultiSelect = False
        Me.Printdgv2.Name = "Printdgv2"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Printdgv2.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.Printdgv2.RowHeadersVisible = False
        Me.Printdgv2.RowHeadersWidth = 62
        Me.Printdgv2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Printdgv2.Size = New System.Drawing.Size(440, 418)
        Me.Printdgv2.TabIndex = 66
        '
        'Sorter2
        '
        Me.Sorter2.AutoSize = True
        Me.Sorter2.Location = New System.Drawing.Point(627, 15)
        Me.Sorter2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Sorter2.Name = "Sorter2"
        Me.Sorter2.Size = New System.Drawing.Size(91, 24)
        Me.Sorter2.TabIndex = 65
        Me.Sorter2.Text = "Sorter 2"
        Me.Sorter2.UseVisualStyleBackColor = True
        '
        'Sorter1
        '
        Me.Sorter1.AutoSize = True
        Me.Sorter1.Checked = True
        Me.Sorter1.Location = New System.Drawing.Point(483, 15)
        Me.Sorter1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Sorter1.Name = "Sorter1"
        Me.Sorter1.Size = New System.Drawing.Size(91, 24)
        Me.Sorter1.TabIndex = 64
        Me.Sorter1.TabStop = True
        Me.Sorter1.Text = "Sorter 1"
        Me.Sorter1.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Location = New System.Drawing.Point(1203, 391)
        Me.Button15.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(112, 68)
        Me.Button15.TabIndex = 63
        Me.Button15.Text = "<"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Down1
        '
        Me.Down1.BackgroundImage = My.Resources.Resources.downarrow
        Me.Down1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Down1.Interval = 100
        Me.Down1.Location = New System.Drawing.Point(846, 246)
        Me.Down1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Down1.Name = "Down1"
        Me.Down1.Size = New System.Drawing.Size(39, 42)
        Me.Down1.TabIndex = 8
        Me.Down1.UseVisualStyleBackColor = True
        '
        'Up1
        '
        Me.Up1.BackgroundImage = My.Resources.Resources.uparrow
        Me.Up1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Up1.Interval = 100
        Me.Up1.Location = New System.Drawing.Point(846, 171)
        Me.Up1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Up1.Name = "Up1"
        Me.Up1.Size = New System.Drawing.Size(39, 42)
        Me.Up1.TabIndex = 9
        Me.Up1.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.GB10)
        Me.TabPage10.Location = New System.Drawing.Point(4, 29)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage10.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "Indsæt i funktion"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'GB10
        '
        Me.GB10.Controls.Add(Me.Button16)
        Me.GB10.Controls.Add(Me.Label65)
        Me.GB10.Controls.Add(Me.CheckedListIndsaetFunctioner)
        Me.GB10.Controls.Add(Me.Button91)
        Me.GB10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB10.Enabled = False
        Me.GB10.Location = New System.Drawing.Point(4, 5)
        Me.GB10.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB10.Name = "GB10"
        Me.GB10.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB10.Size = New System.Drawing.Size(1330, 482)
        Me.GB10.TabIndex = 39
        Me.GB10.TabStop = False
        '
        'Button16
        '
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Location = New System.Drawing.Point(1203, 391)
        Me.Button16.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(112, 68)
        Me.Button16.TabIndex = 63
        Me.Button16.Text = "<"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(460, 25)
        Me.Label65.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(515, 20)
        Me.Label65.TabIndex = 44
        Me.Label65.Text = "Indsæt også i følgende funktioner, når man bliver valgt til denne funktion"
        '
        'CheckedListIndsaetFunctioner
        '
        Me.CheckedListIndsaetFunctioner.CheckOnClick = True
        Me.CheckedListIndsaetFunctioner.FormattingEnabled = True
        Me.CheckedListIndsaetFunctioner.Location = New System.Drawing.Point(465, 62)
        Me.CheckedListIndsaetFunctioner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CheckedListIndsaetFunctioner.Name = "CheckedListIndsaetFunctioner"
        Me.CheckedListIndsaetFunctioner.Size = New System.Drawing.Size(391, 280)
        Me.CheckedListIndsaetFunctioner.TabIndex = 43
        '
        'Button91
        '
        Me.Button91.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button91.Location = New System.Drawing.Point(1203, 15)
        Me.Button91.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button91.Name = "Button91"
        Me.Button91.Size = New System.Drawing.Size(112, 366)
        Me.Button91.TabIndex = 42
        Me.Button91.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.Button91.UseVisualStyleBackColor = True
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.GB11)
        Me.TabPage13.Location = New System.Drawing.Point(4, 29)
        Me.TabPage13.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TabPage13.Size = New System.Drawing.Size(1338, 492)
        Me.TabPage13.TabIndex = 10
        Me.TabPage13.Text = "Kompetencer"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'GB11
        '
        Me.GB11.Controls.Add(Me.Button8)
        Me.GB11.Controls.Add(Me.Label94)
        Me.GB11.Controls.Add(Me.GroupBox4)
        Me.GB11.Controls.Add(Me.FunktionKompetencestyrendePanel)
        Me.GB11.Controls.Add(Me.Label77)
        Me.GB11.Controls.Add(Me.LigeEnsAlleDage)
        Me.GB11.Controls.Add(Me.UligePanel)
        Me.GB11.Controls.Add(Me.SpcKomEnsUger)
        Me.GB11.Controls.Add(Me.Label76)
        Me.GB11.Controls.Add(Me.SpcKomEnsAlleDage)
        Me.GB11.Controls.Add(Me.ComboFL0)
        Me.GB11.Controls.Add(Me.Button17)
        Me.GB11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB11.Enabled = False
        Me.GB11.Location = New System.Drawing.Point(4, 5)
        Me.GB11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB11.Name = "GB11"
        Me.GB11.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GB11.Size = New System.Drawing.Size(1330, 482)
        Me.GB11.TabIndex = 1
        Me.GB11.TabStop = False
        '
        'Button8
        '
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Location = New System.Drawing.Point(1203, 14)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(112, 366)
        Me.Button8.TabIndex = 104
        Me.Button8.Text = "N" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "æ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(4, 58)
        Me.Label94.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(159, 20)
        Me.Label94.TabIndex = 103
        Me.Label94.Text = "Spc. kompetencer"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ComboBoxGrupper)
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Location = New System.Drawing.Point(646, -5)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(474, 102)
        Me.GroupBox4.TabIndex = 102
        Me.GroupBox4.TabStop = False
        '
        'ComboBoxGrupper
        '
        Me.ComboBoxGrupper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrupper.FormattingEnabled = True
        Me.ComboBoxGrupper.Location = New System.Drawing.Point(260, 29)
        Me.ComboBoxGrupper.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxGrupper.Name = "ComboBoxGrupper"
        Me.ComboBoxGrupper.Size = New System.Drawing.Size(193, 28)
        Me.ComboBoxGrupper.TabIndex = 85
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(10, 66)
        Me.RadioButton2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(258, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Skal kun have spc. kompetence"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(10, 31)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(245, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Skal have spc. kompetence + "
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'FunktionKompetencestyrendePanel
        '
        Me.FunktionKompetencestyrendePanel.Controls.Add(Me.Label85)
        Me.FunktionKompetencestyrendePanel.Controls.Add(Me.FunktionListBox1)
        Me.FunktionKompetencestyrendePanel.Location = New System.Drawing.Point(9, 302)
        Me.FunktionKompetencestyrendePanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FunktionKompetencestyrendePanel.Name = "FunktionKompetencestyrendePanel"
        Me.FunktionKompetencestyrendePanel.Size = New System.Drawing.Size(447, 154)
        Me.FunktionKompetencestyrendePanel.TabIndex = 101
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(4, 0)
        Me.Label85.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(209, 40)
        Me.Label85.TabIndex = 102
        Me.Label85.Text = "Hvilke kompetencer kan der " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "foregå i  funktionen:"
        '
        'FunktionListBox1
        '
        Me.FunktionListBox1.CheckOnClick = True
        Me.FunktionListBox1.FormattingEnabled = True
        Me.FunktionListBox1.Location = New System.Drawing.Point(230, 0)
        Me.FunktionListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.FunktionListBox1.Name = "FunktionListBox1"
        Me.FunktionListBox1.Size = New System.Drawing.Size(211, 96)
        Me.FunktionListBox1.TabIndex = 100
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(4, 108)
        Me.Label77.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(67, 20)
        Me.Label77.TabIndex = 98
        Me.Label77.Text = "Mandag"
        '
        'LigeEnsAlleDage
        '
        Me.LigeEnsAlleDage.Controls.Add(Me.Label83)
        Me.LigeEnsAlleDage.Controls.Add(Me.Label82)
        Me.LigeEnsAlleDage.Controls.Add(Me.Label81)
        Me.LigeEnsAlleDage.Controls.Add(Me.Label80)
        Me.LigeEnsAlleDage.Controls.Add(Me.Label79)
        Me.LigeEnsAlleDage.Controls.Add(Me.Label78)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL1)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL2)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL3)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL6)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL4)
        Me.LigeEnsAlleDage.Controls.Add(Me.ComboFL5)
        Me.LigeEnsAlleDage.Location = New System.Drawing.Point(164, 100)
        Me.LigeEnsAlleDage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LigeEnsAlleDage.Name = "LigeEnsAlleDage"
        Me.LigeEnsAlleDage.Size = New System.Drawing.Size(1006, 82)
        Me.LigeEnsAlleDage.TabIndex = 97
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(852, 8)
    End Sub
End Class
