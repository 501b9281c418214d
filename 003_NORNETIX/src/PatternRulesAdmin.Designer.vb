<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PatternRulesAdmin
    Inherits System.Windows.Forms.Form

    'Form overrider dispose til at rydde op i komponentlisten.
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

    'Krævet af Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'BEMÆRK: Følgende procedure er nødvendig for Windows Form Designer
    'Den kan ændres i Windows Form Designer.  
    'Du må ikke ændre den i kodeeditoren.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox_Regler = New System.Windows.Forms.GroupBox()
        Me.ListBox_Regler = New System.Windows.Forms.ListBox()
        Me.Button_NyRegel = New System.Windows.Forms.Button()
        Me.Button_SletRegel = New System.Windows.Forms.Button()
        Me.GroupBox_RegelDetaljer = New System.Windows.Forms.GroupBox()
        Me.Label_Titel = New System.Windows.Forms.Label()
        Me.TextBox_Titel = New System.Windows.Forms.TextBox()
        Me.Label_Beskrivelse = New System.Windows.Forms.Label()
        Me.TextBox_Beskrivelse = New System.Windows.Forms.TextBox()
        Me.Label_Vagt = New System.Windows.Forms.Label()
        Me.ComboBox_Vagt = New System.Windows.Forms.ComboBox()
        Me.Label_TriggerDage = New System.Windows.Forms.Label()
        Me.CheckedListBox_TriggerDage = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox_Actions = New System.Windows.Forms.GroupBox()
        Me.ListBox_Actions = New System.Windows.Forms.ListBox()
        Me.Button_NyAction = New System.Windows.Forms.Button()
        Me.Button_SletAction = New System.Windows.Forms.Button()
        Me.Button_RedigerAction = New System.Windows.Forms.Button()
        Me.Button_Gem = New System.Windows.Forms.Button()
        Me.Button_Luk = New System.Windows.Forms.Button()
        Me.GroupBox_Regler.SuspendLayout()
        Me.GroupBox_RegelDetaljer.SuspendLayout()
        Me.GroupBox_Actions.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Regler
        '
        Me.GroupBox_Regler.Controls.Add(Me.ListBox_Regler)
        Me.GroupBox_Regler.Controls.Add(Me.Button_NyRegel)
        Me.GroupBox_Regler.Controls.Add(Me.Button_SletRegel)
        Me.GroupBox_Regler.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_Regler.Name = "GroupBox_Regler"
        Me.GroupBox_Regler.Size = New System.Drawing.Size(250, 550)
        Me.GroupBox_Regler.TabIndex = 0
        Me.GroupBox_Regler.TabStop = False
        Me.GroupBox_Regler.Text = "Mønster Regler"
        '
        'ListBox_Regler
        '
        Me.ListBox_Regler.FormattingEnabled = True
        Me.ListBox_Regler.Location = New System.Drawing.Point(10, 25)
        Me.ListBox_Regler.Name = "ListBox_Regler"
        Me.ListBox_Regler.Size = New System.Drawing.Size(230, 472)
        Me.ListBox_Regler.TabIndex = 0
        '
        'Button_NyRegel
        '
        Me.Button_NyRegel.Location = New System.Drawing.Point(10, 510)
        Me.Button_NyRegel.Name = "Button_NyRegel"
        Me.Button_NyRegel.Size = New System.Drawing.Size(110, 30)
        Me.Button_NyRegel.TabIndex = 1
        Me.Button_NyRegel.Text = "Ny Regel"
        Me.Button_NyRegel.UseVisualStyleBackColor = True
        '
        'Button_SletRegel
        '
        Me.Button_SletRegel.Location = New System.Drawing.Point(130, 510)
        Me.Button_SletRegel.Name = "Button_SletRegel"
        Me.Button_SletRegel.Size = New System.Drawing.Size(110, 30)
        Me.Button_SletRegel.TabIndex = 2
        Me.Button_SletRegel.Text = "Slet Regel"
        Me.Button_SletRegel.UseVisualStyleBackColor = True
        '
        'GroupBox_RegelDetaljer
        '
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.Label_Titel)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.TextBox_Titel)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.Label_Beskrivelse)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.TextBox_Beskrivelse)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.Label_Vagt)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.ComboBox_Vagt)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.Label_TriggerDage)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.CheckedListBox_TriggerDage)
        Me.GroupBox_RegelDetaljer.Controls.Add(Me.GroupBox_Actions)
        Me.GroupBox_RegelDetaljer.Enabled = False
        Me.GroupBox_RegelDetaljer.Location = New System.Drawing.Point(270, 12)
        Me.GroupBox_RegelDetaljer.Name = "GroupBox_RegelDetaljer"
        Me.GroupBox_RegelDetaljer.Size = New System.Drawing.Size(540, 550)
        Me.GroupBox_RegelDetaljer.TabIndex = 1
        Me.GroupBox_RegelDetaljer.TabStop = False
        Me.GroupBox_RegelDetaljer.Text = "Regel Detaljer"
        '
        'Label_Titel
        '
        Me.Label_Titel.AutoSize = True
        Me.Label_Titel.Location = New System.Drawing.Point(10, 25)
        Me.Label_Titel.Name = "Label_Titel"
        Me.Label_Titel.Size = New System.Drawing.Size(34, 13)
        Me.Label_Titel.TabIndex = 0
        Me.Label_Titel.Text = "Titel:"
        '
        'TextBox_Titel
        '
        Me.TextBox_Titel.Location = New System.Drawing.Point(100, 22)
        Me.TextBox_Titel.Name = "TextBox_Titel"
        Me.TextBox_Titel.Size = New System.Drawing.Size(420, 20)
        Me.TextBox_Titel.TabIndex = 1
        '
        'Label_Beskrivelse
        '
        Me.Label_Beskrivelse.AutoSize = True
        Me.Label_Beskrivelse.Location = New System.Drawing.Point(10, 55)
        Me.Label_Beskrivelse.Name = "Label_Beskrivelse"
        Me.Label_Beskrivelse.Size = New System.Drawing.Size(68, 13)
        Me.Label_Beskrivelse.TabIndex = 2
        Me.Label_Beskrivelse.Text = "Beskrivelse:"
        '
        'TextBox_Beskrivelse
        '
        Me.TextBox_Beskrivelse.Location = New System.Drawing.Point(100, 52)
        Me.TextBox_Beskrivelse.Multiline = True
        Me.TextBox_Beskrivelse.Name = "TextBox_Beskrivelse"
        Me.TextBox_Beskrivelse.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Beskrivelse.Size = New System.Drawing.Size(420, 60)
        Me.TextBox_Beskrivelse.TabIndex = 3
        '
        'Label_Vagt
        '
        Me.Label_Vagt.AutoSize = True
        Me.Label_Vagt.Location = New System.Drawing.Point(10, 125)
        Me.Label_Vagt.Name = "Label_Vagt"
        Me.Label_Vagt.Size = New System.Drawing.Size(76, 13)
        Me.Label_Vagt.TabIndex = 4
        Me.Label_Vagt.Text = "Gælder for vagt:"
        '
        'ComboBox_Vagt
        '
        Me.ComboBox_Vagt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Vagt.FormattingEnabled = True
        Me.ComboBox_Vagt.Location = New System.Drawing.Point(100, 122)
        Me.ComboBox_Vagt.Name = "ComboBox_Vagt"
        Me.ComboBox_Vagt.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Vagt.TabIndex = 5
        '
        'Label_TriggerDage
        '
        Me.Label_TriggerDage.AutoSize = True
        Me.Label_TriggerDage.Location = New System.Drawing.Point(10, 155)
        Me.Label_TriggerDage.Name = "Label_TriggerDage"
        Me.Label_TriggerDage.Size = New System.Drawing.Size(90, 13)
        Me.Label_TriggerDage.TabIndex = 6
        Me.Label_TriggerDage.Text = "Aktiv på dage:"
        '
        'CheckedListBox_TriggerDage
        '
        Me.CheckedListBox_TriggerDage.CheckOnClick = True
        Me.CheckedListBox_TriggerDage.FormattingEnabled = True
        Me.CheckedListBox_TriggerDage.Items.AddRange(New Object() {"Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag", "Søndag"})
        Me.CheckedListBox_TriggerDage.Location = New System.Drawing.Point(100, 155)
        Me.CheckedListBox_TriggerDage.Name = "CheckedListBox_TriggerDage"
        Me.CheckedListBox_TriggerDage.Size = New System.Drawing.Size(200, 109)
        Me.CheckedListBox_TriggerDage.TabIndex = 7
        '
        'GroupBox_Actions
        '
        Me.GroupBox_Actions.Controls.Add(Me.ListBox_Actions)
        Me.GroupBox_Actions.Controls.Add(Me.Button_NyAction)
        Me.GroupBox_Actions.Controls.Add(Me.Button_SletAction)
        Me.GroupBox_Actions.Controls.Add(Me.Button_RedigerAction)
        Me.GroupBox_Actions.Location = New System.Drawing.Point(10, 280)
        Me.GroupBox_Actions.Name = "GroupBox_Actions"
        Me.GroupBox_Actions.Size = New System.Drawing.Size(520, 260)
        Me.GroupBox_Actions.TabIndex = 8
        Me.GroupBox_Actions.TabStop = False
        Me.GroupBox_Actions.Text = "Handlinger (Actions)"
        '
        'ListBox_Actions
        '
        Me.ListBox_Actions.FormattingEnabled = True
        Me.ListBox_Actions.Location = New System.Drawing.Point(10, 25)
        Me.ListBox_Actions.Name = "ListBox_Actions"
        Me.ListBox_Actions.Size = New System.Drawing.Size(500, 186)
        Me.ListBox_Actions.TabIndex = 0
        '
        'Button_NyAction
        '
        Me.Button_NyAction.Location = New System.Drawing.Point(10, 220)
        Me.Button_NyAction.Name = "Button_NyAction"
        Me.Button_NyAction.Size = New System.Drawing.Size(100, 30)
        Me.Button_NyAction.TabIndex = 1
        Me.Button_NyAction.Text = "Ny Handling"
        Me.Button_NyAction.UseVisualStyleBackColor = True
        '
        'Button_SletAction
        '
        Me.Button_SletAction.Location = New System.Drawing.Point(220, 220)
        Me.Button_SletAction.Name = "Button_SletAction"
        Me.Button_SletAction.Size = New System.Drawing.Size(100, 30)
        Me.Button_SletAction.TabIndex = 2
        Me.Button_SletAction.Text = "Slet Handling"
        Me.Button_SletAction.UseVisualStyleBackColor = True
        '
        'Button_RedigerAction
        '
        Me.Button_RedigerAction.Location = New System.Drawing.Point(115, 220)
        Me.Button_RedigerAction.Name = "Button_RedigerAction"
        Me.Button_RedigerAction.Size = New System.Drawing.Size(100, 30)
        Me.Button_RedigerAction.TabIndex = 3
        Me.Button_RedigerAction.Text = "Rediger"
        Me.Button_RedigerAction.UseVisualStyleBackColor = True
        '
        'Button_Gem
        '
        Me.Button_Gem.Location = New System.Drawing.Point(620, 570)
        Me.Button_Gem.Name = "Button_Gem"
        Me.Button_Gem.Size = New System.Drawing.Size(90, 35)
        Me.Button_Gem.TabIndex = 2
        Me.Button_Gem.Text = "Gem"
        Me.Button_Gem.UseVisualStyleBackColor = True
        '
        'Button_Luk
        '
        Me.Button_Luk.Location = New System.Drawing.Point(720, 570)
        Me.Button_Luk.Name = "Button_Luk"
        Me.Button_Luk.Size = New System.Drawing.Size(90, 35)
        Me.Button_Luk.TabIndex = 3
        Me.Button_Luk.Text = "Luk"
        Me.Button_Luk.UseVisualStyleBackColor = True
        '
        'PatternRulesAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 617)
        Me.Controls.Add(Me.Button_Luk)
        Me.Controls.Add(Me.Button_Gem)
        Me.Controls.Add(Me.GroupBox_RegelDetaljer)
        Me.Controls.Add(Me.GroupBox_Regler)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PatternRulesAdmin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mønster Regler Administration"
        Me.GroupBox_Regler.ResumeLayout(False)
        Me.GroupBox_RegelDetaljer.ResumeLayout(False)
        Me.GroupBox_RegelDetaljer.PerformLayout()
        Me.GroupBox_Actions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_Regler As GroupBox
    Friend WithEvents ListBox_Regler As ListBox
    Friend WithEvents Button_NyRegel As Button
    Friend WithEvents Button_SletRegel As Button
    Friend WithEvents GroupBox_RegelDetaljer As GroupBox
    Friend WithEvents Label_Titel As Label
    Friend WithEvents TextBox_Titel As TextBox
    Friend WithEvents Label_Beskrivelse As Label
    Friend WithEvents TextBox_Beskrivelse As TextBox
    Friend WithEvents Label_Vagt As Label
    Friend WithEvents ComboBox_Vagt As ComboBox
    Friend WithEvents Label_TriggerDage As Label
    Friend WithEvents CheckedListBox_TriggerDage As CheckedListBox
    Friend WithEvents GroupBox_Actions As GroupBox
    Friend WithEvents ListBox_Actions As ListBox
    Friend WithEvents Button_NyAction As Button
    Friend WithEvents Button_SletAction As Button
    Friend WithEvents Button_RedigerAction As Button
    Friend WithEvents Button_Gem As Button
    Friend WithEvents Button_Luk As Button
End Class
