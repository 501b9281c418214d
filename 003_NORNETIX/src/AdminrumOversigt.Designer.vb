<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdminrumOversigt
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
        Me.AdminTab = New System.Windows.Forms.TabControl()
        Me.Genereltab = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.NonCodesWeekendsHolydays = New System.Windows.Forms.TextBox()
        Me.StregSunday = New System.Windows.Forms.CheckBox()
        Me.StregSaturday = New System.Windows.Forms.CheckBox()
        Me.StregFriday = New System.Windows.Forms.CheckBox()
        Me.StregThursday = New System.Windows.Forms.CheckBox()
        Me.StregWednesday = New System.Windows.Forms.CheckBox()
        Me.StregTuesday = New System.Windows.Forms.CheckBox()
        Me.StregMonday = New System.Windows.Forms.CheckBox()
        Me.ArbejdstidsreglerChecked = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.ComboBoxCountFromDay = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCountToDay = New System.Windows.Forms.ComboBox()
        Me.TextBoxCountFromDayTime = New System.Windows.Forms.TextBox()
        Me.TextBoxCountToDayTime = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.OtherPlansPanel = New System.Windows.Forms.Panel()
        Me.OtherplansList = New System.Windows.Forms.CheckedListBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.WishFromDate = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.ForespoergselCantWishWeeksFromNow = New System.Windows.Forms.NumericUpDown()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.ShowOnlyAcceptPlans = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.SendMessageOnlyAccepted = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Besked_antal_dage = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.VagsedlerNorm = New System.Windows.Forms.NumericUpDown()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.VagsedlerDGV = New System.Windows.Forms.DataGridView()
        Me.AdminTab.SuspendLayout()
        Me.Genereltab.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.OtherPlansPanel.SuspendLayout()
        Me.Panel11.SuspendLayout()
        CType(Me.ForespoergselCantWishWeeksFromNow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.Besked_antal_dage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.VagsedlerNorm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VagsedlerDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AdminTab
        '
        Me.AdminTab.Controls.Add(Me.Genereltab)
        Me.AdminTab.Controls.Add(Me.TabPage5)
        Me.AdminTab.Location = New System.Drawing.Point(13, 14)
        Me.AdminTab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.AdminTab.Name = "AdminTab"
        Me.AdminTab.SelectedIndex = 0
        Me.AdminTab.Size = New System.Drawing.Size(1348, 980)
        Me.AdminTab.TabIndex = 1
        '
        'Genereltab
        '
        Me.Genereltab.Controls.Add(Me.Panel2)
        Me.Genereltab.Controls.Add(Me.Panel1)
        Me.Genereltab.Controls.Add(Me.OtherPlansPanel)
        Me.Genereltab.Controls.Add(Me.Panel11)
        Me.Genereltab.Controls.Add(Me.Panel8)
        Me.Genereltab.Controls.Add(Me.Panel3)
        Me.Genereltab.Location = New System.Drawing.Point(4, 29)
        Me.Genereltab.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Genereltab.Name = "Genereltab"
        Me.Genereltab.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Genereltab.Size = New System.Drawing.Size(1340, 947)
        Me.Genereltab.TabIndex = 7
        Me.Genereltab.Text = "Generelt"
        Me.Genereltab.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.ArbejdstidsreglerChecked)
        Me.Panel2.Location = New System.Drawing.Point(630, 29)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(682, 227)
        Me.Panel2.TabIndex = 14
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label59)
        Me.GroupBox2.Controls.Add(Me.NonCodesWeekendsHolydays)
        Me.GroupBox2.Controls.Add(Me.StregSunday)
        Me.GroupBox2.Controls.Add(Me.StregSaturday)
        Me.GroupBox2.Controls.Add(Me.StregFriday)
        Me.GroupBox2.Controls.Add(Me.StregThursday)
        Me.GroupBox2.Controls.Add(Me.StregWednesday)
        Me.GroupBox2.Controls.Add(Me.StregTuesday)
        Me.GroupBox2.Controls.Add(Me.StregMonday)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 62)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(600, 125)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stregdag efter vagt"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(10, 60)
        Me.Label59.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(556, 20)
        Me.Label59.TabIndex = 11
        Me.Label59.Text = "Koder der ikke må bruges i weekender og helligdage: (Skal komma separeres)"
        '
        'NonCodesWeekendsHolydays
        '
        Me.NonCodesWeekendsHolydays.Location = New System.Drawing.Point(10, 89)
        Me.NonCodesWeekendsHolydays.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.NonCodesWeekendsHolydays.Name = "NonCodesWeekendsHolydays"
        Me.NonCodesWeekendsHolydays.Size = New System.Drawing.Size(385, 26)
        Me.NonCodesWeekendsHolydays.TabIndex = 10
        '
        'StregSunday
        '
        Me.StregSunday.AutoSize = True
        Me.StregSunday.Location = New System.Drawing.Point(380, 31)
        Me.StregSunday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregSunday.Name = "StregSunday"
        Me.StregSunday.Size = New System.Drawing.Size(46, 24)
        Me.StregSunday.TabIndex = 6
        Me.StregSunday.Text = "S"
        Me.StregSunday.UseVisualStyleBackColor = True
        '
        'StregSaturday
        '
        Me.StregSaturday.AutoSize = True
        Me.StregSaturday.Location = New System.Drawing.Point(318, 31)
        Me.StregSaturday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregSaturday.Name = "StregSaturday"
        Me.StregSaturday.Size = New System.Drawing.Size(44, 24)
        Me.StregSaturday.TabIndex = 5
        Me.StregSaturday.Text = "L"
        Me.StregSaturday.UseVisualStyleBackColor = True
        '
        'StregFriday
        '
        Me.StregFriday.AutoSize = True
        Me.StregFriday.Location = New System.Drawing.Point(256, 31)
        Me.StregFriday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregFriday.Name = "StregFriday"
        Me.StregFriday.Size = New System.Drawing.Size(45, 24)
        Me.StregFriday.TabIndex = 4
        Me.StregFriday.Text = "F"
        Me.StregFriday.UseVisualStyleBackColor = True
        '
        'StregThursday
        '
        Me.StregThursday.AutoSize = True
        Me.StregThursday.Location = New System.Drawing.Point(195, 31)
        Me.StregThursday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregThursday.Name = "StregThursday"
        Me.StregThursday.Size = New System.Drawing.Size(44, 24)
        Me.StregThursday.TabIndex = 3
        Me.StregThursday.Text = "T"
        Me.StregThursday.UseVisualStyleBackColor = True
        '
        'StregWednesday
        '
        Me.StregWednesday.AutoSize = True
        Me.StregWednesday.Location = New System.Drawing.Point(134, 31)
        Me.StregWednesday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregWednesday.Name = "StregWednesday"
        Me.StregWednesday.Size = New System.Drawing.Size(47, 24)
        Me.StregWednesday.TabIndex = 2
        Me.StregWednesday.Text = "O"
        Me.StregWednesday.UseVisualStyleBackColor = True
        '
        'StregTuesday
        '
        Me.StregTuesday.AutoSize = True
        Me.StregTuesday.Location = New System.Drawing.Point(72, 31)
        Me.StregTuesday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregTuesday.Name = "StregTuesday"
        Me.StregTuesday.Size = New System.Drawing.Size(44, 24)
        Me.StregTuesday.TabIndex = 1
        Me.StregTuesday.Text = "T"
        Me.StregTuesday.UseVisualStyleBackColor = True
        '
        'StregMonday
        '
        Me.StregMonday.AutoSize = True
        Me.StregMonday.Location = New System.Drawing.Point(10, 31)
        Me.StregMonday.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.StregMonday.Name = "StregMonday"
        Me.StregMonday.Size = New System.Drawing.Size(48, 24)
        Me.StregMonday.TabIndex = 0
        Me.StregMonday.Text = "M"
        Me.StregMonday.UseVisualStyleBackColor = True
        '
        'ArbejdstidsreglerChecked
        '
        Me.ArbejdstidsreglerChecked.AutoSize = True
        Me.ArbejdstidsreglerChecked.Location = New System.Drawing.Point(8, 14)
        Me.ArbejdstidsreglerChecked.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ArbejdstidsreglerChecked.Name = "ArbejdstidsreglerChecked"
        Me.ArbejdstidsreglerChecked.Size = New System.Drawing.Size(217, 24)
        Me.ArbejdstidsreglerChecked.TabIndex = 7
        Me.ArbejdstidsreglerChecked.Text = "Aktivere arbejdstidsregler."
        Me.ArbejdstidsreglerChecked.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.Label73)
        Me.Panel1.Controls.Add(Me.ComboBoxCountFromDay)
        Me.Panel1.Controls.Add(Me.ComboBoxCountToDay)
        Me.Panel1.Controls.Add(Me.TextBoxCountFromDayTime)
        Me.Panel1.Controls.Add(Me.TextBoxCountToDayTime)
        Me.Panel1.Controls.Add(Me.Label74)
        Me.Panel1.Controls.Add(Me.Label75)
        Me.Panel1.Location = New System.Drawing.Point(630, 266)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(682, 124)
        Me.Panel1.TabIndex = 13
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(4, 9)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(150, 20)
        Me.Label73.TabIndex = 18
        Me.Label73.Text = "Weekend optælling:"
        '
        'ComboBoxCountFromDay
        '
        Me.ComboBoxCountFromDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCountFromDay.FormattingEnabled = True
        Me.ComboBoxCountFromDay.Location = New System.Drawing.Point(96, 42)
        Me.ComboBoxCountFromDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxCountFromDay.Name = "ComboBoxCountFromDay"
        Me.ComboBoxCountFromDay.Size = New System.Drawing.Size(180, 28)
        Me.ComboBoxCountFromDay.TabIndex = 14
        '
        'ComboBoxCountToDay
        '
        Me.ComboBoxCountToDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCountToDay.FormattingEnabled = True
        Me.ComboBoxCountToDay.Location = New System.Drawing.Point(96, 79)
        Me.ComboBoxCountToDay.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ComboBoxCountToDay.Name = "ComboBoxCountToDay"
        Me.ComboBoxCountToDay.Size = New System.Drawing.Size(180, 28)
        Me.ComboBoxCountToDay.TabIndex = 15
        '
        'TextBoxCountFromDayTime
        '
        Me.TextBoxCountFromDayTime.Location = New System.Drawing.Point(286, 42)
        Me.TextBoxCountFromDayTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxCountFromDayTime.Name = "TextBoxCountFromDayTime"
        Me.TextBoxCountFromDayTime.Size = New System.Drawing.Size(100, 26)
        Me.TextBoxCountFromDayTime.TabIndex = 16
        '
        'TextBoxCountToDayTime
        '
        Me.TextBoxCountToDayTime.Location = New System.Drawing.Point(286, 79)
        Me.TextBoxCountToDayTime.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TextBoxCountToDayTime.Name = "TextBoxCountToDayTime"
        Me.TextBoxCountToDayTime.Size = New System.Drawing.Size(100, 26)
        Me.TextBoxCountToDayTime.TabIndex = 17
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(4, 46)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(80, 20)
        Me.Label74.TabIndex = 19
        Me.Label74.Text = "Tæller fra:"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(56, 83)
        Me.Label75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(28, 20)
        Me.Label75.TabIndex = 20
        Me.Label75.Text = "Til:"
        '
        'OtherPlansPanel
        '
        Me.OtherPlansPanel.BackColor = System.Drawing.Color.Gainsboro
        Me.OtherPlansPanel.Controls.Add(Me.OtherplansList)
        Me.OtherPlansPanel.Controls.Add(Me.Label79)
        Me.OtherPlansPanel.Location = New System.Drawing.Point(27, 389)
        Me.OtherPlansPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OtherPlansPanel.Name = "OtherPlansPanel"
        Me.OtherPlansPanel.Size = New System.Drawing.Size(314, 448)
        Me.OtherPlansPanel.TabIndex = 13
        Me.OtherPlansPanel.Visible = False
        '
        'OtherplansList
        '
        Me.OtherplansList.CheckOnClick = True
        Me.OtherplansList.FormattingEnabled = True
        Me.OtherplansList.Location = New System.Drawing.Point(9, 61)
        Me.OtherplansList.Name = "OtherplansList"
        Me.OtherplansList.Size = New System.Drawing.Size(287, 372)
        Me.OtherplansList.TabIndex = 2
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(5, 18)
        Me.Label79.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(291, 40)
        Me.Label79.TabIndex = 1
        Me.Label79.Text = "Hvilke andre planer må se denne " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "plan og personale"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel11.Controls.Add(Me.WishFromDate)
        Me.Panel11.Controls.Add(Me.Label72)
        Me.Panel11.Controls.Add(Me.ForespoergselCantWishWeeksFromNow)
        Me.Panel11.Controls.Add(Me.Label71)
        Me.Panel11.Location = New System.Drawing.Point(27, 196)
        Me.Panel11.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(580, 102)
        Me.Panel11.TabIndex = 13
        '
        'WishFromDate
        '
        Me.WishFromDate.AutoSize = True
        Me.WishFromDate.Location = New System.Drawing.Point(296, 69)
        Me.WishFromDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WishFromDate.Name = "WishFromDate"
        Me.WishFromDate.Size = New System.Drawing.Size(44, 20)
        Me.WishFromDate.TabIndex = 14
        Me.WishFromDate.Text = "Dato"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(94, 68)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(197, 20)
        Me.Label72.TabIndex = 13
        Me.Label72.Text = "Kan lige nu ønske fra dato:"
        '
        'ForespoergselCantWishWeeksFromNow
        '
        Me.ForespoergselCantWishWeeksFromNow.Location = New System.Drawing.Point(18, 65)
        Me.ForespoergselCantWishWeeksFromNow.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ForespoergselCantWishWeeksFromNow.Maximum = New Decimal(New Integer() {53, 0, 0, 0})
        Me.ForespoergselCantWishWeeksFromNow.Name = "ForespoergselCantWishWeeksFromNow"
        Me.ForespoergselCantWishWeeksFromNow.Size = New System.Drawing.Size(68, 26)
        Me.ForespoergselCantWishWeeksFromNow.TabIndex = 2
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(10, 5)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(479, 40)
        Me.Label71.TabIndex = 0
        Me.Label71.Text = """Forespørgsler om frihed/ændringer"", " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kan ikke ønskes indenfor antal uger fra dato (Hele uger)"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel8.Controls.Add(Me.ShowOnlyAcceptPlans)
        Me.Panel8.Controls.Add(Me.Label58)
        Me.Panel8.Location = New System.Drawing.Point(27, 308)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(580, 71)
        Me.Panel8.TabIndex = 12
        '
        'ShowOnlyAcceptPlans
        '
        Me.ShowOnlyAcceptPlans.AutoSize = True
        Me.ShowOnlyAcceptPlans.Location = New System.Drawing.Point(15, 29)
        Me.ShowOnlyAcceptPlans.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowOnlyAcceptPlans.Name = "ShowOnlyAcceptPlans"
        Me.ShowOnlyAcceptPlans.Size = New System.Drawing.Size(80, 24)
        Me.ShowOnlyAcceptPlans.TabIndex = 6
        Me.ShowOnlyAcceptPlans.Text = "Blokér"
        Me.ShowOnlyAcceptPlans.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(10, 5)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(315, 20)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "Blokér visning af ikke frigivede uger."
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel3.Controls.Add(Me.SendMessageOnlyAccepted)
        Me.Panel3.Controls.Add(Me.Label37)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Besked_antal_dage)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Location = New System.Drawing.Point(27, 29)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(580, 157)
        Me.Panel3.TabIndex = 8
        '
        'SendMessageOnlyAccepted
        '
        Me.SendMessageOnlyAccepted.AutoSize = True
        Me.SendMessageOnlyAccepted.Location = New System.Drawing.Point(166, 118)
        Me.SendMessageOnlyAccepted.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.SendMessageOnlyAccepted.Name = "SendMessageOnlyAccepted"
        Me.SendMessageOnlyAccepted.Size = New System.Drawing.Size(306, 24)
        Me.SendMessageOnlyAccepted.TabIndex = 6
        Me.SendMessageOnlyAccepted.Text = "Send kun besked, hvis ugen er frigivet."
        Me.SendMessageOnlyAccepted.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(10, 80)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(350, 20)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "fra dages dato. Ved ""0"" sender den ikke besked."
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 54)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(551, 20)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Sender besked når der rettes inden for det antal dage der er angivet i boksen"
        '
        'Besked_antal_dage
        '
        Me.Besked_antal_dage.Location = New System.Drawing.Point(16, 114)
        Me.Besked_antal_dage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Besked_antal_dage.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.Besked_antal_dage.Name = "Besked_antal_dage"
        Me.Besked_antal_dage.Size = New System.Drawing.Size(106, 26)
        Me.Besked_antal_dage.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(10, 25)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(478, 20)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Skal sende besked til bruger ved ændring af arbejdstid. "
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label78)
        Me.TabPage5.Controls.Add(Me.Label77)
        Me.TabPage5.Controls.Add(Me.VagsedlerNorm)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.Label76)
        Me.TabPage5.Controls.Add(Me.VagsedlerDGV)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1340, 947)
        Me.TabPage5.TabIndex = 11
        Me.TabPage5.Text = "Vagtsedler"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(26, 842)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(173, 20)
        Me.Label78.TabIndex = 5
        Me.Label78.Text = "Koder der må benyttes:"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(26, 862)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(51, 20)
        Me.Label77.TabIndex = 4
        Me.Label77.Text = "Koder"
        '
        'VagsedlerNorm
        '
        Me.VagsedlerNorm.Location = New System.Drawing.Point(739, 53)
        Me.VagsedlerNorm.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.VagsedlerNorm.Name = "VagsedlerNorm"
        Me.VagsedlerNorm.Size = New System.Drawing.Size(60, 26)
        Me.VagsedlerNorm.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(376, 383)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(136, 68)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Gem"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(412, 55)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(321, 20)
        Me.Label76.TabIndex = 2
        Me.Label76.Text = "Medarbejders ændring må påvirke med max:"
        '
        'VagsedlerDGV
        '
        Me.VagsedlerDGV.AllowUserToOrderColumns = True
        Me.VagsedlerDGV.AllowUserToResizeRows = False
        Me.VagsedlerDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.VagsedlerDGV.Location = New System.Drawing.Point(30, 23)
        Me.VagsedlerDGV.Name = "VagsedlerDGV"
        Me.VagsedlerDGV.RowHeadersVisible = False
        Me.VagsedlerDGV.RowHeadersWidth = 62
        Me.VagsedlerDGV.RowTemplate.Height = 28
        Me.VagsedlerDGV.Size = New System.Drawing.Size(328, 816)
        Me.VagsedlerDGV.TabIndex = 0
        '
        'AdminrumOversigt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1383, 1008)
        Me.Controls.Add(Me.AdminTab)
        Me.Name = "AdminrumOversigt"
        Me.Text = "AdminrumOversigt"
        Me.AdminTab.ResumeLayout(False)
        Me.Genereltab.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.OtherPlansPanel.ResumeLayout(False)
        Me.OtherPlansPanel.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        CType(Me.ForespoergselCantWishWeeksFromNow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.Besked_antal_dage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.VagsedlerNorm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VagsedlerDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AdminTab As TabControl
    Friend WithEvents Genereltab As TabPage
    Friend WithEvents OtherPlansPanel As Panel
    Friend WithEvents OtherplansList As CheckedListBox
    Friend WithEvents Label79 As Label
    Friend WithEvents Panel11 As Panel
    Friend WithEvents WishFromDate As Label
    Friend WithEvents Label72 As Label
    Friend WithEvents ForespoergselCantWishWeeksFromNow As NumericUpDown
    Friend WithEvents Label71 As Label
    Friend WithEvents Panel8 As Panel
    Friend WithEvents ShowOnlyAcceptPlans As CheckBox
    Friend WithEvents Label58 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents SendMessageOnlyAccepted As CheckBox
    Friend WithEvents Label37 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Besked_antal_dage As NumericUpDown
    Friend WithEvents Label31 As Label
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents Label78 As Label
    Friend WithEvents Label77 As Label
    Friend WithEvents VagsedlerNorm As NumericUpDown
    Friend WithEvents Button3 As Button
    Friend WithEvents Label76 As Label
    Friend WithEvents VagsedlerDGV As DataGridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label73 As Label
    Friend WithEvents ComboBoxCountFromDay As ComboBox
    Friend WithEvents ComboBoxCountToDay As ComboBox
    Friend WithEvents TextBoxCountFromDayTime As TextBox
    Friend WithEvents TextBoxCountToDayTime As TextBox
    Friend WithEvents Label74 As Label
    Friend WithEvents Label75 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label59 As Label
    Friend WithEvents NonCodesWeekendsHolydays As TextBox
    Friend WithEvents StregSunday As CheckBox
    Friend WithEvents StregSaturday As CheckBox
    Friend WithEvents StregFriday As CheckBox
    Friend WithEvents StregThursday As CheckBox
    Friend WithEvents StregWednesday As CheckBox
    Friend WithEvents StregTuesday As CheckBox
    Friend WithEvents StregMonday As CheckBox
    Friend WithEvents ArbejdstidsreglerChecked As CheckBox
End Class
