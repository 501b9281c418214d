Partial Class FunktionWIZ
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        DifAntal.Size = New Size(166, 24)
        DifAntal.TabIndex = 66
        DifAntal.Text = "Dif. antal i funktion"
        DifAntal.UseVisualStyleBackColor = True
        Label75.AutoSize = True
        Label75.Location = New Point(622, 42)
        Label75.Margin = New Padding(4, 0, 4, 0)
        Label75.Name = "Label75"
        Label75.Size = New Size(86, 20)
        Label75.TabIndex = 65
        Label75.Text = "Indsæt på "
        ComboBoxDates.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxDates.FormattingEnabled = True
        ComboBoxDates.Location = New Point(710, 38)
        ComboBoxDates.Margin = New Padding(4, 5, 4, 5)
        ComboBoxDates.Name = "ComboBoxDates"
        ComboBoxDates.Size = New Size(180, 28)
        ComboBoxDates.TabIndex = 64
        Button10.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button10.Location = New Point(1203, 391)
        Button10.Margin = New Padding(4, 5, 4, 5)
        Button10.Name = "Button10"
        Button10.Size = New Size(112, 68)
        Button10.TabIndex = 63
        Button10.Text = "<"
        Button10.UseVisualStyleBackColor = True
        HideFunction.AutoSize = True
        HideFunction.Location = New Point(44, 49)
        HideFunction.Margin = New Padding(4, 5, 4, 5)
        HideFunction.Name = "HideFunction"
        HideFunction.Size = New Size(352, 24)
        HideFunction.TabIndex = 39
        HideFunction.Text = "Skjul Funktion (Hvis der ikke er nogen indsat)"
        HideFunction.UseVisualStyleBackColor = True
        HideFunction.Visible = False
        Dif_modetider.AutoSize = True
        Dif_modetider.Location = New Point(448, 18)
        Dif_modetider.Margin = New Padding(4, 5, 4, 5)
        Dif_modetider.Name = "Dif_modetider"
        Dif_modetider.Size = New Size(134, 24)
        Dif_modetider.TabIndex = 38
        Dif_modetider.Text = "Dif. mødetider"
        Dif_modetider.UseVisualStyleBackColor = True
        Bemanding1box.Controls.Add(DifantalBox1)
        Bemanding1box.Controls.Add(Avanceret_moedetider_GB1)
        Bemanding1box.Controls.Add(Label17)
        Bemanding1box.Controls.Add(Label16)
        Bemanding1box.Controls.Add(Label1)
        Bemanding1box.Controls.Add(dag7)
        Bemanding1box.Controls.Add(Label8)
        Bemanding1box.Controls.Add(dag4)
        Bemanding1box.Controls.Add(Label9)
        Bemanding1box.Controls.Add(dag2)
        Bemanding1box.Controls.Add(Label10)
        Bemanding1box.Controls.Add(dag3)
        Bemanding1box.Controls.Add(Label11)
        Bemanding1box.Controls.Add(dag5)
        Bemanding1box.Controls.Add(Label12)
        Bemanding1box.Controls.Add(dag6)
        Bemanding1box.Controls.Add(Label13)
        Bemanding1box.Controls.Add(dag1)
        Bemanding1box.Location = New Point(208, 86)
        Bemanding1box.Margin = New Padding(4, 5, 4, 5)
        Bemanding1box.Name = "Bemanding1box"
        Bemanding1box.Padding = New Padding(4, 5, 4, 5)
        Bemanding1box.Size = New Size(444, 386)
        Bemanding1box.TabIndex = 34
        Bemanding1box.TabStop = False
        Bemanding1box.Text = "Bemanding1"
        DifantalBox1.Controls.Add(Label96)
        DifantalBox1.Controls.Add(dag7Max)
        DifantalBox1.Controls.Add(dag4Max)
        DifantalBox1.Controls.Add(dag2Max)
        DifantalBox1.Controls.Add(dag3Max)
        DifantalBox1.Controls.Add(dag5Max)
        DifantalBox1.Controls.Add(dag6Max)
        DifantalBox1.Controls.Add(dag1Max)
        DifantalBox1.Location = New Point(129, 8)
        DifantalBox1.Margin = New Padding(4, 5, 4, 5)
        DifantalBox1.Name = "DifantalBox1"
        DifantalBox1.Padding = New Padding(4, 5, 4, 5)
        DifantalBox1.Size = New Size(84, 338)
        DifantalBox1.TabIndex = 39
        DifantalBox1.TabStop = False
        DifantalBox1.Visible = False
        Label96.AutoSize = True
        Label96.Location = New Point(-2, 18)
        Label96.Margin = New Padding(4, 0, 4, 0)
        Label96.Name = "Label96"
        Label96.Size = New Size(81, 20)
        Label96.TabIndex = 40
        Label96.Text = "Max. antal"
        dag7Max.Location = New Point(9, 292)
        dag7Max.Margin = New Padding(4, 5, 4, 5)
        dag7Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag7Max.Name = "dag7Max"
        dag7Max.Size = New Size(56, 26)
        dag7Max.TabIndex = 23
        dag4Max.Location = New Point(9, 172)
        dag4Max.Margin = New Padding(4, 5, 4, 5)
        dag4Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag4Max.Name = "dag4Max"
        dag4Max.Size = New Size(56, 26)
        dag4Max.TabIndex = 20
        dag2Max.Location = New Point(9, 92)
        dag2Max.Margin = New Padding(4, 5, 4, 5)
        dag2Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag2Max.Name = "dag2Max"
        dag2Max.Size = New Size(56, 26)
        dag2Max.TabIndex = 18
        dag3Max.Location = New Point(9, 132)
        dag3Max.Margin = New Padding(4, 5, 4, 5)
        dag3Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag3Max.Name = "dag3Max"
        dag3Max.Size = New Size(56, 26)
        dag3Max.TabIndex = 19
        dag5Max.Location = New Point(9, 212)
        dag5Max.Margin = New Padding(4, 5, 4, 5)
        dag5Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag5Max.Name = "dag5Max"
        dag5Max.Size = New Size(56, 26)
        dag5Max.TabIndex = 21
        dag6Max.Location = New Point(9, 252)
        dag6Max.Margin = New Padding(4, 5, 4, 5)
        dag6Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag6Max.Name = "dag6Max"
        dag6Max.Size = New Size(56, 26)
        dag6Max.TabIndex = 22
        dag1Max.Location = New Point(9, 52)
        dag1Max.Margin = New Padding(4, 5, 4, 5)
        dag1Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag1Max.Name = "dag1Max"
        dag1Max.Size = New Size(56, 26)
        dag1Max.TabIndex = 17
        Avanceret_moedetider_GB1.Controls.Add(Label42)
        Avanceret_moedetider_GB1.Controls.Add(Label41)
        Avanceret_moedetider_GB1.Controls.Add(son_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(man_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(son_til_1)
        Avanceret_moedetider_GB1.Controls.Add(man_til_1)
        Avanceret_moedetider_GB1.Controls.Add(lor_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(tir_til_1)
        Avanceret_moedetider_GB1.Controls.Add(lor_til_1)
        Avanceret_moedetider_GB1.Controls.Add(tir_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(fre_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(ons_til_1)
        Avanceret_moedetider_GB1.Controls.Add(fre_til_1)
        Avanceret_moedetider_GB1.Controls.Add(ons_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(tor_fra_1)
        Avanceret_moedetider_GB1.Controls.Add(tor_til_1)
        Avanceret_moedetider_GB1.Location = New Point(222, 8)
        Avanceret_moedetider_GB1.Margin = New Padding(4, 5, 4, 5)
        Avanceret_moedetider_GB1.Name = "Avanceret_moedetider_GB1"
        Avanceret_moedetider_GB1.Padding = New Padding(4, 5, 4, 5)
        Avanceret_moedetider_GB1.Size = New Size(204, 334)
        Avanceret_moedetider_GB1.TabIndex = 38
        Avanceret_moedetider_GB1.TabStop = False
        Avanceret_moedetider_GB1.Visible = False
        Label42.AutoSize = True
        Label42.Location = New Point(98, 18)
        Label42.Margin = New Padding(4, 0, 4, 0)
        Label42.Name = "Label42"
        Label42.Size = New Size(24, 20)
        Label42.TabIndex = 60
        Label42.Text = "Til"
        Label41.AutoSize = True
        Label41.Location = New Point(9, 18)
        Label41.Margin = New Padding(4, 0, 4, 0)
        Label41.Name = "Label41"
        Label41.Size = New Size(33, 20)
        Label41.TabIndex = 59
        Label41.Text = "Fra"
        son_fra_1.Location = New Point(9, 289)
        son_fra_1.Margin = New Padding(4, 5, 4, 5)
        son_fra_1.Name = "son_fra_1"
        son_fra_1.Size = New Size(84, 26)
        son_fra_1.TabIndex = 57
        man_fra_1.Location = New Point(9, 51)
        man_fra_1.Margin = New Padding(4, 5, 4, 5)
        man_fra_1.Name = "man_fra_1"
        man_fra_1.Size = New Size(84, 26)
        man_fra_1.TabIndex = 45
        son_til_1.Location = New Point(104, 289)
        son_til_1.Margin = New Padding(4, 5, 4, 5)
        son_til_1.Name = "son_til_1"
        son_til_1.Size = New Size(84, 26)
        son_til_1.TabIndex = 58
        man_til_1.Location = New Point(104, 51)
        man_til_1.Margin = New Padding(4, 5, 4, 5)
        man_til_1.Name = "man_til_1"
        man_til_1.Size = New Size(84, 26)
        man_til_1.TabIndex = 46
        lor_fra_1.Location = New Point(9, 249)
        lor_fra_1.Margin = New Padding(4, 5, 4, 5)
        lor_fra_1.Name = "lor_fra_1"
        lor_fra_1.Size = New Size(84, 26)
        lor_fra_1.TabIndex = 55
        tir_til_1.Location = New Point(104, 89)
        tir_til_1.Margin = New Padding(4, 5, 4, 5)
        tir_til_1.Name = "tir_til_1"
        tir_til_1.Size = New Size(84, 26)
        tir_til_1.TabIndex = 48
        lor_til_1.Location = New Point(104, 249)
        lor_til_1.Margin = New Padding(4, 5, 4, 5)
        lor_til_1.Name = "lor_til_1"
        lor_til_1.Size = New Size(84, 26)
        lor_til_1.TabIndex = 56
        tir_fra_1.Location = New Point(9, 89)
        tir_fra_1.Margin = New Padding(4, 5, 4, 5)
        tir_fra_1.Name = "tir_fra_1"
        tir_fra_1.Size = New Size(84, 26)
        tir_fra_1.TabIndex = 47
        fre_fra_1.Location = New Point(9, 209)
        fre_fra_1.Margin = New Padding(4, 5, 4, 5)
        fre_fra_1.Name = "fre_fra_1"
        fre_fra_1.Size = New Size(84, 26)
        fre_fra_1.TabIndex = 53
        ons_til_1.Location = New Point(104, 129)
        ons_til_1.Margin = New Padding(4, 5, 4, 5)
        ons_til_1.Name = "ons_til_1"
        ons_til_1.Size = New Size(84, 26)
        ons_til_1.TabIndex = 50
        fre_til_1.Location = New Point(104, 209)
        fre_til_1.Margin = New Padding(4, 5, 4, 5)
        fre_til_1.Name = "fre_til_1"
        fre_til_1.Size = New Size(84, 26)
        fre_til_1.TabIndex = 54
        ons_fra_1.Location = New Point(9, 129)
        ons_fra_1.Margin = New Padding(4, 5, 4, 5)
        ons_fra_1.Name = "ons_fra_1"
        ons_fra_1.Size = New Size(84, 26)
        ons_fra_1.TabIndex = 49
        tor_fra_1.Location = New Point(9, 169)
        tor_fra_1.Margin = New Padding(4, 5, 4, 5)
        tor_fra_1.Name = "tor_fra_1"
        tor_fra_1.Size = New Size(84, 26)
        tor_fra_1.TabIndex = 51
        tor_til_1.Location = New Point(104, 169)
        tor_til_1.Margin = New Padding(4, 5, 4, 5)
        tor_til_1.Name = "tor_til_1"
        tor_til_1.Size = New Size(84, 26)
        tor_til_1.TabIndex = 52
        Label17.AutoSize = True
        Label17.Location = New Point(9, 349)
        Label17.Margin = New Padding(4, 0, 4, 0)
        Label17.Name = "Label17"
        Label17.Size = New Size(108, 20)
        Label17.TabIndex = 13
        Label17.Text = "0 = rum lukket"
        Label16.AutoSize = True
        Label16.Location = New Point(42, 25)
        Label16.Margin = New Padding(4, 0, 4, 0)
        Label16.Name = "Label16"
        Label16.Size = New Size(77, 20)
        Label16.TabIndex = 4
        Label16.Text = "Min. antal"
        Label1.AutoSize = True
        Label1.Location = New Point(9, 62)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(40, 20)
        Label1.TabIndex = 3
        Label1.Text = "Man"
        dag7.Location = New Point(60, 300)
        dag7.Margin = New Padding(4, 5, 4, 5)
        dag7.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag7.Name = "dag7"
        dag7.Size = New Size(56, 26)
        dag7.TabIndex = 16
        Label8.AutoSize = True
        Label8.Location = New Point(9, 102)
        Label8.Margin = New Padding(4, 0, 4, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(34, 20)
        Label8.TabIndex = 4
        Label8.Text = "Tirs"
        dag4.Location = New Point(60, 180)
        dag4.Margin = New Padding(4, 5, 4, 5)
        dag4.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag4.Name = "dag4"
        dag4.Size = New Size(56, 26)
        dag4.TabIndex = 13
        Label9.AutoSize = True
        Label9.Location = New Point(9, 142)
        Label9.Margin = New Padding(4, 0, 4, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(38, 20)
        Label9.TabIndex = 5
        Label9.Text = "Ons"
        dag2.Location = New Point(60, 100)
        dag2.Margin = New Padding(4, 5, 4, 5)
        dag2.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag2.Name = "dag2"
        dag2.Size = New Size(56, 26)
        dag2.TabIndex = 11
        Label10.AutoSize = True
        Label10.Location = New Point(9, 182)
        Label10.Margin = New Padding(4, 0, 4, 0)
        Label10.Name = "Label10"
        Label10.Size = New Size(40, 20)
        Label10.TabIndex = 6
        Label10.Text = "Tors"
        dag3.Location = New Point(60, 140)
        dag3.Margin = New Padding(4, 5, 4, 5)
        dag3.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag3.Name = "dag3"
        dag3.Size = New Size(56, 26)
        dag3.TabIndex = 12
        Label11.AutoSize = True
        Label11.Location = New Point(9, 222)
        Label11.Margin = New Padding(4, 0, 4, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(33, 20)
        Label11.TabIndex = 7
        Label11.Text = "Fre"
        dag5.Location = New Point(60, 220)
        dag5.Margin = New Padding(4, 5, 4, 5)
        dag5.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag5.Name = "dag5"
        dag5.Size = New Size(56, 26)
        dag5.TabIndex = 14
        Label12.AutoSize = True
        Label12.Location = New Point(9, 262)
        Label12.Margin = New Padding(4, 0, 4, 0)
        Label12.Name = "Label12"
        Label12.Size = New Size(32, 20)
        Label12.TabIndex = 8
        Label12.Text = "Lør"
        dag6.Location = New Point(60, 260)
        dag6.Margin = New Padding(4, 5, 4, 5)
        dag6.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag6.Name = "dag6"
        dag6.Size = New Size(56, 26)
        dag6.TabIndex = 15
        Label13.AutoSize = True
        Label13.Location = New Point(9, 302)
        Label13.Margin = New Padding(4, 0, 4, 0)
        Label13.Name = "Label13"
        Label13.Size = New Size(38, 20)
        Label13.TabIndex = 9
        Label13.Text = "Søn"
        dag1.Location = New Point(60, 60)
        dag1.Margin = New Padding(4, 5, 4, 5)
        dag1.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        dag1.Name = "dag1"
        dag1.Size = New Size(56, 26)
        dag1.TabIndex = 10
        EnUge.AutoSize = True
        EnUge.Checked = True
        EnUge.Location = New Point(45, 18)
        EnUge.Margin = New Padding(4, 5, 4, 5)
        EnUge.Name = "EnUge"
        EnUge.Size = New Size(126, 24)
        EnUge.TabIndex = 36
        EnUge.TabStop = True
        EnUge.Text = "Ens alle uger"
        EnUge.UseVisualStyleBackColor = True
        ToUger.AutoSize = True
        ToUger.Location = New Point(183, 18)
        ToUger.Margin = New Padding(4, 5, 4, 5)
        ToUger.Name = "ToUger"
        ToUger.Size = New Size(144, 24)
        ToUger.TabIndex = 37
        ToUger.Text = "Forskel på uger"
        ToUger.UseVisualStyleBackColor = True
        Button3.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button3.Location = New Point(1203, 18)
        Button3.Margin = New Padding(4, 5, 4, 5)
        Button3.Name = "Button3"
        Button3.Size = New Size(112, 366)
        Button3.TabIndex = 33
        Button3.Text = "N" & vbCrLf & "æ" & vbCrLf & "s" & vbCrLf & "t" & vbCrLf & "e"
        Button3.UseVisualStyleBackColor = True
        Bemanding2box.Controls.Add(DifantalBox2)
        Bemanding2box.Controls.Add(Avanceret_moedetider_GB2)
        Bemanding2box.Controls.Add(Label18)
        Bemanding2box.Controls.Add(Label19)
        Bemanding2box.Controls.Add(Label20)
        Bemanding2box.Controls.Add(Uge2Dag7)
        Bemanding2box.Controls.Add(Label21)
        Bemanding2box.Controls.Add(Uge2Dag4)
        Bemanding2box.Controls.Add(Label22)
        Bemanding2box.Controls.Add(Uge2Dag2)
        Bemanding2box.Controls.Add(Label23)
        Bemanding2box.Controls.Add(Uge2Dag3)
        Bemanding2box.Controls.Add(Label24)
        Bemanding2box.Controls.Add(Uge2Dag5)
        Bemanding2box.Controls.Add(Label25)
        Bemanding2box.Controls.Add(Uge2Dag6)
        Bemanding2box.Controls.Add(Label26)
        Bemanding2box.Controls.Add(Uge2Dag1)
        Bemanding2box.Location = New Point(670, 86)
        Bemanding2box.Margin = New Padding(4, 5, 4, 5)
        Bemanding2box.Name = "Bemanding2box"
        Bemanding2box.Padding = New Padding(4, 5, 4, 5)
        Bemanding2box.Size = New Size(446, 386)
        Bemanding2box.TabIndex = 35
        Bemanding2box.TabStop = False
        Bemanding2box.Text = "Bemanding2"
        Bemanding2box.Visible = False
        DifantalBox2.Controls.Add(Label97)
        DifantalBox2.Controls.Add(Uge2Dag7Max)
        DifantalBox2.Controls.Add(Uge2Dag4Max)
        DifantalBox2.Controls.Add(Uge2Dag2max)
        DifantalBox2.Controls.Add(Uge2Dag3Max)
        DifantalBox2.Controls.Add(Uge2Dag5Max)
        DifantalBox2.Controls.Add(Uge2Dag6Max)
        DifantalBox2.Controls.Add(Uge2Dag1max)
        DifantalBox2.Location = New Point(129, 8)
        DifantalBox2.Margin = New Padding(4, 5, 4, 5)
        DifantalBox2.Name = "DifantalBox2"
        DifantalBox2.Padding = New Padding(4, 5, 4, 5)
        DifantalBox2.Size = New Size(84, 338)
        DifantalBox2.TabIndex = 41
        DifantalBox2.TabStop = False
        DifantalBox2.Visible = False
        Label97.AutoSize = True
        Label97.Location = New Point(-2, 18)
        Label97.Margin = New Padding(4, 0, 4, 0)
        Label97.Name = "Label97"
        Label97.Size = New Size(81, 20)
        Label97.TabIndex = 40
        Label97.Text = "Max. antal"
        Uge2Dag7Max.Location = New Point(9, 291)
        Uge2Dag7Max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag7Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag7Max.Name = "Uge2Dag7Max"
        Uge2Dag7Max.Size = New Size(56, 26)
        Uge2Dag7Max.TabIndex = 37
        Uge2Dag4Max.Location = New Point(9, 171)
        Uge2Dag4Max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag4Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag4Max.Name = "Uge2Dag4Max"
        Uge2Dag4Max.Size = New Size(56, 26)
        Uge2Dag4Max.TabIndex = 34
        Uge2Dag2max.Location = New Point(9, 91)
        Uge2Dag2max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag2max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag2max.Name = "Uge2Dag2max"
        Uge2Dag2max.Size = New Size(56, 26)
        Uge2Dag2max.TabIndex = 32
        Uge2Dag3Max.Location = New Point(9, 131)
        Uge2Dag3Max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag3Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag3Max.Name = "Uge2Dag3Max"
        Uge2Dag3Max.Size = New Size(56, 26)
        Uge2Dag3Max.TabIndex = 33
        Uge2Dag5Max.Location = New Point(9, 211)
        Uge2Dag5Max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag5Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag5Max.Name = "Uge2Dag5Max"
        Uge2Dag5Max.Size = New Size(56, 26)
        Uge2Dag5Max.TabIndex = 35
        Uge2Dag6Max.Location = New Point(9, 251)
        Uge2Dag6Max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag6Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag6Max.Name = "Uge2Dag6Max"
        Uge2Dag6Max.Size = New Size(56, 26)
        Uge2Dag6Max.TabIndex = 36
        Uge2Dag1max.Location = New Point(9, 51)
        Uge2Dag1max.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag1max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag1max.Name = "Uge2Dag1max"
        Uge2Dag1max.Size = New Size(56, 26)
        Uge2Dag1max.TabIndex = 31
        Avanceret_moedetider_GB2.Controls.Add(Label43)
        Avanceret_moedetider_GB2.Controls.Add(Label44)
        Avanceret_moedetider_GB2.Controls.Add(son_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(man_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(son_til_2)
        Avanceret_moedetider_GB2.Controls.Add(man_til_2)
        Avanceret_moedetider_GB2.Controls.Add(lor_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(tir_til_2)
        Avanceret_moedetider_GB2.Controls.Add(lor_til_2)
        Avanceret_moedetider_GB2.Controls.Add(tir_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(fre_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(ons_til_2)
        Avanceret_moedetider_GB2.Controls.Add(fre_til_2)
        Avanceret_moedetider_GB2.Controls.Add(ons_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(tor_fra_2)
        Avanceret_moedetider_GB2.Controls.Add(tor_til_2)
        Avanceret_moedetider_GB2.Location = New Point(222, 8)
        Avanceret_moedetider_GB2.Margin = New Padding(4, 5, 4, 5)
        Avanceret_moedetider_GB2.Name = "Avanceret_moedetider_GB2"
        Avanceret_moedetider_GB2.Padding = New Padding(4, 5, 4, 5)
        Avanceret_moedetider_GB2.Size = New Size(204, 338)
        Avanceret_moedetider_GB2.TabIndex = 61
        Avanceret_moedetider_GB2.TabStop = False
        Avanceret_moedetider_GB2.Visible = False
        Label43.AutoSize = True
        Label43.Location = New Point(98, 18)
        Label43.Margin = New Padding(4, 0, 4, 0)
        Label43.Name = "Label43"
        Label43.Size = New Size(24, 20)
        Label43.TabIndex = 60
        Label43.Text = "Til"
        Label44.AutoSize = True
        Label44.Location = New Point(9, 18)
        Label44.Margin = New Padding(4, 0, 4, 0)
        Label44.Name = "Label44"
        Label44.Size = New Size(33, 20)
        Label44.TabIndex = 59
        Label44.Text = "Fra"
        son_fra_2.Location = New Point(9, 291)
        son_fra_2.Margin = New Padding(4, 5, 4, 5)
        son_fra_2.Name = "son_fra_2"
        son_fra_2.Size = New Size(84, 26)
        son_fra_2.TabIndex = 157
        man_fra_2.Location = New Point(9, 52)
        man_fra_2.Margin = New Padding(4, 5, 4, 5)
        man_fra_2.Name = "man_fra_2"
        man_fra_2.Size = New Size(84, 26)
        man_fra_2.TabIndex = 145
        son_til_2.Location = New Point(104, 291)
        son_til_2.Margin = New Padding(4, 5, 4, 5)
        son_til_2.Name = "son_til_2"
        son_til_2.Size = New Size(84, 26)
        son_til_2.TabIndex = 158
        man_til_2.Location = New Point(104, 52)
        man_til_2.Margin = New Padding(4, 5, 4, 5)
        man_til_2.Name = "man_til_2"
        man_til_2.Size = New Size(84, 26)
        man_til_2.TabIndex = 146
        lor_fra_2.Location = New Point(9, 251)
        lor_fra_2.Margin = New Padding(4, 5, 4, 5)
        lor_fra_2.Name = "lor_fra_2"
        lor_fra_2.Size = New Size(84, 26)
        lor_fra_2.TabIndex = 155
        tir_til_2.Location = New Point(104, 91)
        tir_til_2.Margin = New Padding(4, 5, 4, 5)
        tir_til_2.Name = "tir_til_2"
        tir_til_2.Size = New Size(84, 26)
        tir_til_2.TabIndex = 148
        lor_til_2.Location = New Point(104, 251)
        lor_til_2.Margin = New Padding(4, 5, 4, 5)
        lor_til_2.Name = "lor_til_2"
        lor_til_2.Size = New Size(84, 26)
        lor_til_2.TabIndex = 156
        tir_fra_2.Location = New Point(9, 91)
        tir_fra_2.Margin = New Padding(4, 5, 4, 5)
        tir_fra_2.Name = "tir_fra_2"
        tir_fra_2.Size = New Size(84, 26)
        tir_fra_2.TabIndex = 147
        fre_fra_2.Location = New Point(9, 211)
        fre_fra_2.Margin = New Padding(4, 5, 4, 5)
        fre_fra_2.Name = "fre_fra_2"
        fre_fra_2.Size = New Size(84, 26)
        fre_fra_2.TabIndex = 153
        ons_til_2.Location = New Point(104, 131)
        ons_til_2.Margin = New Padding(4, 5, 4, 5)
        ons_til_2.Name = "ons_til_2"
        ons_til_2.Size = New Size(84, 26)
        ons_til_2.TabIndex = 150
        fre_til_2.Location = New Point(104, 211)
        fre_til_2.Margin = New Padding(4, 5, 4, 5)
        fre_til_2.Name = "fre_til_2"
        fre_til_2.Size = New Size(84, 26)
        fre_til_2.TabIndex = 154
        ons_fra_2.Location = New Point(9, 131)
        ons_fra_2.Margin = New Padding(4, 5, 4, 5)
        ons_fra_2.Name = "ons_fra_2"
        ons_fra_2.Size = New Size(84, 26)
        ons_fra_2.TabIndex = 149
        tor_fra_2.Location = New Point(9, 171)
        tor_fra_2.Margin = New Padding(4, 5, 4, 5)
        tor_fra_2.Name = "tor_fra_2"
        tor_fra_2.Size = New Size(84, 26)
        tor_fra_2.TabIndex = 151
        tor_til_2.Location = New Point(104, 171)
        tor_til_2.Margin = New Padding(4, 5, 4, 5)
        tor_til_2.Name = "tor_til_2"
        tor_til_2.Size = New Size(84, 26)
        tor_til_2.TabIndex = 152
        Label18.AutoSize = True
        Label18.Location = New Point(9, 349)
        Label18.Margin = New Padding(4, 0, 4, 0)
        Label18.Name = "Label18"
        Label18.Size = New Size(108, 20)
        Label18.TabIndex = 13
        Label18.Text = "0 = rum lukket"
        Label19.AutoSize = True
        Label19.Location = New Point(42, 25)
        Label19.Margin = New Padding(4, 0, 4, 0)
        Label19.Name = "Label19"
        Label19.Size = New Size(77, 20)
        Label19.TabIndex = 4
        Label19.Text = "Min. antal"
        Label20.AutoSize = True
        Label20.Location = New Point(9, 62)
        Label20.Margin = New Padding(4, 0, 4, 0)
        Label20.Name = "Label20"
        Label20.Size = New Size(40, 20)
        Label20.TabIndex = 3
        Label20.Text = "Man"
        Uge2Dag7.Location = New Point(60, 300)
        Uge2Dag7.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag7.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag7.Name = "Uge2Dag7"
        Uge2Dag7.Size = New Size(56, 26)
        Uge2Dag7.TabIndex = 30
        Label21.AutoSize = True
        Label21.Location = New Point(9, 102)
        Label21.Margin = New Padding(4, 0, 4, 0)
        Label21.Name = "Label21"
        Label21.Size = New Size(34, 20)
        Label21.TabIndex = 4
        Label21.Text = "Tirs"
        Uge2Dag4.Location = New Point(60, 180)
        Uge2Dag4.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag4.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag4.Name = "Uge2Dag4"
        Uge2Dag4.Size = New Size(56, 26)
        Uge2Dag4.TabIndex = 27
        Label22.AutoSize = True
        Label22.Location = New Point(9, 142)
        Label22.Margin = New Padding(4, 0, 4, 0)
        Label22.Name = "Label22"
        Label22.Size = New Size(38, 20)
        Label22.TabIndex = 5
        Label22.Text = "Ons"
        Uge2Dag2.Location = New Point(60, 100)
        Uge2Dag2.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag2.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag2.Name = "Uge2Dag2"
        Uge2Dag2.Size = New Size(56, 26)
        Uge2Dag2.TabIndex = 25
        Label23.AutoSize = True
        Label23.Location = New Point(9, 182)
        Label23.Margin = New Padding(4, 0, 4, 0)
        Label23.Name = "Label23"
        Label23.Size = New Size(40, 20)
        Label23.TabIndex = 6
        Label23.Text = "Tors"
        Uge2Dag3.Location = New Point(60, 140)
        Uge2Dag3.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag3.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag3.Name = "Uge2Dag3"
        Uge2Dag3.Size = New Size(56, 26)
        Uge2Dag3.TabIndex = 26
        Label24.AutoSize = True
        Label24.Location = New Point(9, 222)
        Label24.Margin = New Padding(4, 0, 4, 0)
        Label24.Name = "Label24"
        Label24.Size = New Size(33, 20)
        Label24.TabIndex = 7
        Label24.Text = "Fre"
        Uge2Dag5.Location = New Point(60, 220)
        Uge2Dag5.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag5.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag5.Name = "Uge2Dag5"
        Uge2Dag5.Size = New Size(56, 26)
        Uge2Dag5.TabIndex = 28
        Label25.AutoSize = True
        Label25.Location = New Point(9, 262)
        Label25.Margin = New Padding(4, 0, 4, 0)
        Label25.Name = "Label25"
        Label25.Size = New Size(32, 20)
        Label25.TabIndex = 8
        Label25.Text = "Lør"
        Uge2Dag6.Location = New Point(60, 260)
        Uge2Dag6.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag6.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag6.Name = "Uge2Dag6"
        Uge2Dag6.Size = New Size(56, 26)
        Uge2Dag6.TabIndex = 29
        Label26.AutoSize = True
        Label26.Location = New Point(9, 302)
        Label26.Margin = New Padding(4, 0, 4, 0)
        Label26.Name = "Label26"
        Label26.Size = New Size(38, 20)
        Label26.TabIndex = 9
        Label26.Text = "Søn"
        Uge2Dag1.Location = New Point(60, 60)
        Uge2Dag1.Margin = New Padding(4, 5, 4, 5)
        Uge2Dag1.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Uge2Dag1.Name = "Uge2Dag1"
        Uge2Dag1.Size = New Size(56, 26)
        Uge2Dag1.TabIndex = 24
        TabPage5.BackColor = Color.Transparent
        TabPage5.Controls.Add(GB5)
        TabPage5.Location = New Point(4, 29)
        TabPage5.Margin = New Padding(4, 5, 4, 5)
        TabPage5.Name = "TabPage5"
        TabPage5.Padding = New Padding(4, 5, 4, 5)
        TabPage5.Size = New Size(1338, 492)
        TabPage5.TabIndex = 4
        TabPage5.Text = "Tilhørende koder"
        GB5.Controls.Add(Button11)
        GB5.Controls.Add(mtt)
        GB5.Controls.Add(Button4)
        GB5.Controls.Add(Kodepanel)
        GB5.Dock = DockStyle.Fill
        GB5.Enabled = False
        GB5.Location = New Point(4, 5)
        GB5.Margin = New Padding(4, 5, 4, 5)
        GB5.Name = "GB5"
        GB5.Padding = New Padding(4, 5, 4, 5)
        GB5.Size = New Size(1330, 482)
        GB5.TabIndex = 39
        GB5.TabStop = False
        Button11.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button11.Location = New Point(1203, 391)
        Button11.Margin = New Padding(4, 5, 4, 5)
        Button11.Name = "Button11"
        Button11.Size = New Size(112, 68)
        Button11.TabIndex = 64
        Button11.Text = "<"
        Button11.UseVisualStyleBackColor = True
        mtt.AutoSize = True
        mtt.Location = New Point(460, 58)
        mtt.Margin = New Padding(4, 5, 4, 5)
        mtt.Name = "mtt"
        mtt.Size = New Size(244, 24)
        mtt.TabIndex = 38
        mtt.Text = "Importer fra Lønsystem (MTT)"
        mtt.UseVisualStyleBackColor = True
        Button4.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button4.Location = New Point(1203, 15)
        Button4.Margin = New Padding(4, 5, 4, 5)
        Button4.Name = "Button4"
        Button4.Size = New Size(112, 368)
        Button4.TabIndex = 33
        Button4.Text = "N" & vbCrLf & "æ" & vbCrLf & "s" & vbCrLf & "t" & vbCrLf & "e"
        Button4.UseVisualStyleBackColor = True
        Kodepanel.Controls.Add(Kodebox)
        Kodepanel.Controls.Add(Label34)
        Kodepanel.Controls.Add(Label33)
        Kodepanel.Location = New Point(460, 92)
        Kodepanel.Margin = New Padding(4, 5, 4, 5)
        Kodepanel.Name = "Kodepanel"
        Kodepanel.Size = New Size(465, 291)
        Kodepanel.TabIndex = 34
        Kodebox.Enabled = False
        Kodebox.Location = New Point(9, 31)
        Kodebox.Margin = New Padding(4, 5, 4, 5)
        Kodebox.Multiline = True
        Kodebox.Name = "Kodebox"
        Kodebox.Size = New Size(415, 222)
        Kodebox.TabIndex = 19
        Label34.AutoSize = True
        Label34.Location = New Point(4, 258)
        Label34.Margin = New Padding(4, 0, 4, 0)
        Label34.Name = "Label34"
        Label34.Size = New Size(429, 20)
        Label34.TabIndex = 21
        Label34.Text = "Skal komma separeres, uden mellemrum. Eks: NV,Nat,NWe"
        Label33.AutoSize = True
        Label33.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label33.Location = New Point(2, 6)
        Label33.Margin = New Padding(4, 0, 4, 0)
        Label33.Name = "Label33"
        Label33.Size = New Size(291, 20)
        Label33.TabIndex = 20
        Label33.Text = "Koder der tilhører denne funktion:"
        TabPage6.Controls.Add(GB6)
        TabPage6.Location = New Point(4, 29)
        TabPage6.Margin = New Padding(4, 5, 4, 5)
        TabPage6.Name = "TabPage6"
        TabPage6.Padding = New Padding(4, 5, 4, 5)
        TabPage6.Size = New Size(1338, 492)
        TabPage6.TabIndex = 5
        TabPage6.Text = "Foretrukne koder"
        TabPage6.UseVisualStyleBackColor = True
        GB6.Controls.Add(Button12)
        GB6.Controls.Add(PanelForetrukne)
        GB6.Controls.Add(Button5)
        GB6.Dock = DockStyle.Fill
        GB6.Enabled = False
        GB6.Location = New Point(4, 5)
        GB6.Margin = New Padding(4, 5, 4, 5)
        GB6.Name = "GB6"
        GB6.Padding = New Padding(4, 5, 4, 5)
        GB6.Size = New Size(1330, 482)
        GB6.TabIndex = 35
        GB6.TabStop = False
        Button12.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button12.Location = New Point(1203, 391)
        Button12.Margin = New Padding(4, 5, 4, 5)
        Button12.Name = "Button12"
        Button12.Size = New Size(112, 68)
        Button12.TabIndex = 63
        Button12.Text = "<"
        Button12.UseVisualStyleBackColor = True
        PanelForetrukne.Controls.Add(Label30)
        PanelForetrukne.Controls.Add(Foretrukne_listbox)
        PanelForetrukne.Controls.Add(FortrukneKoder)
        PanelForetrukne.Location = New Point(430, 15)
        PanelForetrukne.Margin = New Padding(4, 5, 4, 5)
        PanelForetrukne.Name = "PanelForetrukne"
        PanelForetrukne.Size = New Size(404, 438)
        PanelForetrukne.TabIndex = 34
        Label30.AutoSize = True
        Label30.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label30.Location = New Point(4, 35)
        Label30.Margin = New Padding(4, 0, 4, 0)
        Label30.Name = "Label30"
        Label30.Size = New Size(379, 40)
        Label30.TabIndex = 2
        Label30.Text = "Ved indsættelse af personale i funktionen, " & vbCrLf & "gives der mulighed for at vælge en af disse koder."
        Foretrukne_listbox.CheckOnClick = True
        Foretrukne_listbox.FormattingEnabled = True
        Foretrukne_listbox.Location = New Point(6, 82)
        Foretrukne_listbox.Margin = New Padding(4, 5, 4, 5)
        Foretrukne_listbox.Name = "Foretrukne_listbox"
        Foretrukne_listbox.Size = New Size(391, 280)
        Foretrukne_listbox.TabIndex = 1
        FortrukneKoder.AutoSize = True
        FortrukneKoder.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        FortrukneKoder.Location = New Point(2, 8)
        FortrukneKoder.Margin = New Padding(4, 0, 4, 0)
        FortrukneKoder.Name = "FortrukneKoder"
        FortrukneKoder.Size = New Size(157, 20)
        FortrukneKoder.TabIndex = 0
        FortrukneKoder.Text = "Foretrukne koder:"
        Button5.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button5.Location = New Point(1203, 15)
        Button5.Margin = New Padding(4, 5, 4, 5)
        Button5.Name = "Button5"
        Button5.Size = New Size(112, 366)
        Button5.TabIndex = 33
        Button5.Text = "N" & vbCrLf & "æ" & vbCrLf & "s" & vbCrLf & "t" & vbCrLf & "e"
        Button5.UseVisualStyleBackColor = True
        TabPage7.Controls.Add(GB7)
        TabPage7.Location = New Point(4, 29)
        TabPage7.Margin = New Padding(4, 5, 4, 5)
        TabPage7.Name = "TabPage7"
        TabPage7.Padding = New Padding(4, 5, 4, 5)
        TabPage7.Size = New Size(1338, 492)
        TabPage7.TabIndex = 6
        TabPage7.Text = "Beskrivelse"
        TabPage7.UseVisualStyleBackColor = True
        GB7.Controls.Add(Button13)
        GB7.Controls.Add(Button6)
        GB7.Controls.Add(Standard)
        GB7.Dock = DockStyle.Fill
        GB7.Enabled = False
        GB7.Location = New Point(4, 5)
        GB7.Margin = New Padding(4, 5, 4, 5)
        GB7.Name = "GB7"
        GB7.Padding = New Padding(4, 5, 4, 5)
        GB7.Size = New Size(1330, 482)
        GB7.TabIndex = 37
        GB7.TabStop = False
        Button13.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button13.Location = New Point(1203, 391)
        Button13.Margin = New Padding(4, 5, 4, 5)
        Button13.Name = "Button13"
        Button13.Size = New Size(112, 68)
        Button13.TabIndex = 63
        Button13.Text = "<"
        Button13.UseVisualStyleBackColor = True
        Button6.Font = New Font("Microsoft Sans Serif", 15.75!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Button6.Location = New Point(1203, 15)
        Button6.Margin = New Padding(4, 5, 4, 5)
        Button6.Name = "Button6"
        Button6.Size = New Size(112, 371)
        Button6.TabIndex = 35
        Button6.Text = "N" & vbCrLf & "æ" & vbCrLf & "s" & vbCrLf & "t" & vbCrLf & "e"
        Button6.UseVisualStyleBackColor = True
        Standard.Controls.Add(TabPage11)
        Standard.Controls.Add(TabPage12)
        Standard.Location = New Point(9, 15)
        Standard.Margin = New Padding(4, 5, 4, 5)
        Standard.Name = "Standard"
        Standard.SelectedIndex = 0
        Standard.Size = New Size(1202, 475)
        Standard.TabIndex = 38
        TabPage11.Controls.Add(PanelBeskrivelse)
        TabPage11.Location = New Point(4, 29)
        TabPage11.Margin = New Padding(4, 5, 4, 5)
        TabPage11.Name = "TabPage11"
        TabPage11.Padding = New Padding(4, 5, 4, 5)
        TabPage11.Size = New Size(1194, 442)
        TabPage11.TabIndex = 0
        TabPage11.Text = "Standard beskrivelse"
        TabPage11.UseVisualStyleBackColor = True
        PanelBeskrivelse.Controls.Add(Beskrivelse_link)
        PanelBeskrivelse.Controls.Add(Label45)
        PanelBeskrivelse.Controls.Add(Label29)
        PanelBeskrivelse.Controls.Add(Funktionsbeskrivelse)
        PanelBeskrivelse.Controls.Add(Label35)
        PanelBeskrivelse.Controls.Add(Label36)
        PanelBeskrivelse.Location = New Point(9, 9)
        PanelBeskrivelse.Margin = New Padding(4, 5, 4, 5)
        PanelBeskrivelse.Name = "PanelBeskrivelse"
        PanelBeskrivelse.Size = New Size(957, 408)
        PanelBeskrivelse.TabIndex = 36
        Beskrivelse_link.Location = New Point(9, 358)
        Beskrivelse_link.Margin = New Padding(4, 5, 4, 5)
        Beskrivelse_link.Name = "Beskrivelse_link"
        Beskrivelse_link.Size = New Size(570, 26)
        Beskrivelse_link.TabIndex = 24
        Label45.AutoSize = True
        Label45.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label45.Location = New Point(4, 332)
        Label45.Margin = New Padding(4, 0, 4, 0)
        Label45.Name = "Label45"
        Label45.Size = New Size(179, 20)
        Label45.TabIndex = 23
        Label45.Text = "Link til beskrivelse: "
        Label29.AutoSize = True
        Label29.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label29.Location = New Point(4, 20)
        Label29.Margin = New Padding(4, 0, 4, 0)
        Label29.Name = "Label29"
        Label29.Size = New Size(554, 20)
        Label29.TabIndex = 22
        Label29.Text = "Denne beskrivelse kan ses ved at dobbelt klikke på ressourcen på planen"
        Funktionsbeskrivelse.Location = New Point(6, 45)
        Funktionsbeskrivelse.Margin = New Padding(4, 5, 4, 5)
        Funktionsbeskrivelse.Multiline = True
        Funktionsbeskrivelse.Name = "Funktionsbeskrivelse"
        Funktionsbeskrivelse.Size = New Size(932, 282)
        Funktionsbeskrivelse.TabIndex = 19
        Label35.AutoSize = True
        Label35.Location = New Point(-2, 145)
        Label35.Margin = New Padding(4, 0, 4, 0)
        Label35.Name = "Label35"
        Label35.Size = New Size(0, 20)
        Label35.TabIndex = 21
        Label36.AutoSize = True
        Label36.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label36.Location = New Point(4, 0)
        Label36.Margin = New Padding(4, 0, 4, 0)
        Label36.Name = "Label36"
        Label36.Size = New Size(197, 20)
        Label36.TabIndex = 20
        Label36.Text = "Funktions beskrivelse:"
        TabPage12.Controls.Add(Panel1)
        TabPage12.Location = New Point(4, 29)
        TabPage12.Margin = New Padding(4, 5, 4, 5)
        TabPage12.Name = "TabPage12"
        TabPage12.Padding = New Padding(4, 5, 4, 5)
        TabPage12.Size = New Size(1194, 442)
        TabPage12.TabIndex = 1
        TabPage12.Text = "Udvidet beskrivelse"
        TabPage12.UseVisualStyleBackColor = True
        Panel1.Controls.Add(Label61)
        Panel1.Controls.Add(Panel_beksriv_ulige_uger)
        Panel1.Controls.Add(Beskrivelse_ens_alle_uger)
        Panel1.Controls.Add(Beskrivelse_forskel_paa_uger)
        Panel1.Controls.Add(Label55)
        Panel1.Controls.Add(Label54)
        Panel1.Controls.Add(Label53)
        Panel1.Controls.Add(Label52)
        Panel1.Controls.Add(Label51)
        Panel1.Controls.Add(Label50)
        Panel1.Controls.Add(Label47)
        Panel1.Controls.Add(Ligeuger)
        Panel1.Controls.Add(l7)
        Panel1.Controls.Add(l6)
        Panel1.Controls.Add(l5)
        Panel1.Controls.Add(l4)
        Panel1.Controls.Add(l3)
        Panel1.Controls.Add(l2)
        Panel1.Controls.Add(l1)
        Panel1.Location = New Point(12, 9)
        Panel1.Margin = New Padding(4, 5, 4, 5)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(1162, 440)
        Panel1.TabIndex = 37
        Label61.AutoSize = True
        Label61.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label61.Location = New Point(478, 8)
        Label61.Margin = New Padding(4, 0, 4, 0)
        Label61.Name = "Label61"
        Label61.Size = New Size(191, 20)
        Label61.TabIndex = 41
        Label61.Text = "Funktions beskrivelse"
        Panel_beksriv_ulige_uger.Controls.Add(uligeuger)
        Panel_beksriv_ulige_uger.Controls.Add(u1)
        Panel_beksriv_ulige_uger.Controls.Add(u2)
        Panel_beksriv_ulige_uger.Controls.Add(Label60)
        Panel_beksriv_ulige_uger.Controls.Add(u3)
        Panel_beksriv_ulige_uger.Controls.Add(Label59)
        Panel_beksriv_ulige_uger.Controls.Add(u4)
        Panel_beksriv_ulige_uger.Controls.Add(Label58)
        Panel_beksriv_ulige_uger.Controls.Add(u5)
        Panel_beksriv_ulige_uger.Controls.Add(Label57)
        Panel_beksriv_ulige_uger.Controls.Add(u6)
        Panel_beksriv_ulige_uger.Controls.Add(Label56)
        Panel_beksriv_ulige_uger.Controls.Add(u7)
        Panel_beksriv_ulige_uger.Controls.Add(Label48)
        Panel_beksriv_ulige_uger.Controls.Add(Label49)
        Panel_beksriv_ulige_uger.Location = New Point(-2, 234)
        Panel_beksriv_ulige_uger.Margin = New Padding(4, 5, 4, 5)
        Panel_beksriv_ulige_uger.Name = "Panel_beksriv_ulige_uger"
        Panel_beksriv_ulige_uger.Size = New Size(1164, 202)
        Panel_beksriv_ulige_uger.TabIndex = 40
        uligeuger.AutoSize = True
        uligeuger.Location = New Point(6, 9)
        uligeuger.Margin = New Padding(4, 0, 4, 0)
        uligeuger.Name = "uligeuger"
        uligeuger.Size = New Size(81, 20)
        uligeuger.TabIndex = 15
        uligeuger.Text = "Ulige uger"
        u1.Location = New Point(9, 34)
        u1.Margin = New Padding(4, 5, 4, 5)
        u1.Multiline = True
        u1.Name = "u1"
        u1.Size = New Size(154, 144)
        u1.TabIndex = 7
        u2.Location = New Point(174, 34)
        u2.Margin = New Padding(4, 5, 4, 5)
        u2.Multiline = True
        u2.Name = "u2"
        u2.Size = New Size(154, 144)
        u2.TabIndex = 8
        Label60.AutoSize = True
        Label60.Location = New Point(1114, 9)
        Label60.Margin = New Padding(4, 0, 4, 0)
        Label60.Name = "Label60"
        Label60.Size = New Size(42, 20)
        Label60.TabIndex = 29
        Label60.Text = "Søn."
        u3.Location = New Point(339, 34)
        u3.Margin = New Padding(4, 5, 4, 5)
        u3.Multiline = True
        u3.Name = "u3"
        u3.Size = New Size(154, 144)
        u3.TabIndex = 9
        Label59.AutoSize = True
        Label59.Location = New Point(952, 9)
        Label59.Margin = New Padding(4, 0, 4, 0)
        Label59.Name = "Label59"
        Label59.Size = New Size(36, 20)
        Label59.TabIndex = 28
        Label59.Text = "Lør."
        u4.Location = New Point(504, 34)
        u4.Margin = New Padding(4, 5, 4, 5)
        u4.Multiline = True
        u4.Name = "u4"
        u4.Size = New Size(154, 144)
        u4.TabIndex = 10
        Label58.AutoSize = True
        Label58.Location = New Point(788, 9)
    End Sub
End Class
