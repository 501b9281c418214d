<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DagGruppeDialog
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckSon = New System.Windows.Forms.CheckBox()
        Me.CheckLor = New System.Windows.Forms.CheckBox()
        Me.CheckFre = New System.Windows.Forms.CheckBox()
        Me.CheckTor = New System.Windows.Forms.CheckBox()
        Me.CheckOns = New System.Windows.Forms.CheckBox()
        Me.CheckTir = New System.Windows.Forms.CheckBox()
        Me.CheckMan = New System.Windows.Forms.CheckBox()
        Me.ButtonAddGroup = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ListBoxGroups = New System.Windows.Forms.ListBox()
        Me.ButtonRemoveGroup = New System.Windows.Forms.Button()
        Me.ButtonClearAll = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelHelp = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckSon)
        Me.GroupBox1.Controls.Add(Me.CheckLor)
        Me.GroupBox1.Controls.Add(Me.CheckFre)
        Me.GroupBox1.Controls.Add(Me.CheckTor)
        Me.GroupBox1.Controls.Add(Me.CheckOns)
        Me.GroupBox1.Controls.Add(Me.CheckTir)
        Me.GroupBox1.Controls.Add(Me.CheckMan)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 220)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Vælg dage for ny gruppe:"
        '
        'CheckSon
        '
        Me.CheckSon.AutoSize = True
        Me.CheckSon.Location = New System.Drawing.Point(15, 185)
        Me.CheckSon.Name = "CheckSon"
        Me.CheckSon.Size = New System.Drawing.Size(85, 24)
        Me.CheckSon.TabIndex = 6
        Me.CheckSon.Text = "Søndag"
        Me.CheckSon.UseVisualStyleBackColor = True
        '
        'CheckLor
        '
        Me.CheckLor.AutoSize = True
        Me.CheckLor.Location = New System.Drawing.Point(15, 160)
        Me.CheckLor.Name = "CheckLor"
        Me.CheckLor.Size = New System.Drawing.Size(79, 24)
        Me.CheckLor.TabIndex = 5
        Me.CheckLor.Text = "Lørdag"
        Me.CheckLor.UseVisualStyleBackColor = True
        '
        'CheckFre
        '
        Me.CheckFre.AutoSize = True
        Me.CheckFre.Location = New System.Drawing.Point(15, 135)
        Me.CheckFre.Name = "CheckFre"
        Me.CheckFre.Size = New System.Drawing.Size(77, 24)
        Me.CheckFre.TabIndex = 4
        Me.CheckFre.Text = "Fredag"
        Me.CheckFre.UseVisualStyleBackColor = True
        '
        'CheckTor
        '
        Me.CheckTor.AutoSize = True
        Me.CheckTor.Location = New System.Drawing.Point(15, 110)
        Me.CheckTor.Name = "CheckTor"
        Me.CheckTor.Size = New System.Drawing.Size(84, 24)
        Me.CheckTor.TabIndex = 3
        Me.CheckTor.Text = "Torsdag"
        Me.CheckTor.UseVisualStyleBackColor = True
        '
        'CheckOns
        '
        Me.CheckOns.AutoSize = True
        Me.CheckOns.Location = New System.Drawing.Point(15, 85)
        Me.CheckOns.Name = "CheckOns"
        Me.CheckOns.Size = New System.Drawing.Size(84, 24)
        Me.CheckOns.TabIndex = 2
        Me.CheckOns.Text = "Onsdag"
        Me.CheckOns.UseVisualStyleBackColor = True
        '
        'CheckTir
        '
        Me.CheckTir.AutoSize = True
        Me.CheckTir.Location = New System.Drawing.Point(15, 60)
        Me.CheckTir.Name = "CheckTir"
        Me.CheckTir.Size = New System.Drawing.Size(81, 24)
        Me.CheckTir.TabIndex = 1
        Me.CheckTir.Text = "Tirsdag"
        Me.CheckTir.UseVisualStyleBackColor = True
        '
        'CheckMan
        '
        Me.CheckMan.AutoSize = True
        Me.CheckMan.Location = New System.Drawing.Point(15, 35)
        Me.CheckMan.Name = "CheckMan"
        Me.CheckMan.Size = New System.Drawing.Size(87, 24)
        Me.CheckMan.TabIndex = 0
        Me.CheckMan.Text = "Mandag"
        Me.CheckMan.UseVisualStyleBackColor = True
        '
        'ButtonAddGroup
        '
        Me.ButtonAddGroup.Location = New System.Drawing.Point(12, 310)
        Me.ButtonAddGroup.Name = "ButtonAddGroup"
        Me.ButtonAddGroup.Size = New System.Drawing.Size(200, 35)
        Me.ButtonAddGroup.TabIndex = 1
        Me.ButtonAddGroup.Text = "Tilføj gruppe →"
        Me.ButtonAddGroup.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBoxGroups)
        Me.GroupBox2.Location = New System.Drawing.Point(230, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 220)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dag-grupper:"
        '
        'ListBoxGroups
        '
        Me.ListBoxGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxGroups.FormattingEnabled = True
        Me.ListBoxGroups.ItemHeight = 20
        Me.ListBoxGroups.Location = New System.Drawing.Point(3, 22)
        Me.ListBoxGroups.Name = "ListBoxGroups"
        Me.ListBoxGroups.Size = New System.Drawing.Size(244, 195)
        Me.ListBoxGroups.TabIndex = 0
        '
        'ButtonRemoveGroup
        '
        Me.ButtonRemoveGroup.Location = New System.Drawing.Point(230, 310)
        Me.ButtonRemoveGroup.Name = "ButtonRemoveGroup"
        Me.ButtonRemoveGroup.Size = New System.Drawing.Size(120, 35)
        Me.ButtonRemoveGroup.TabIndex = 3
        Me.ButtonRemoveGroup.Text = "Fjern valgt"
        Me.ButtonRemoveGroup.UseVisualStyleBackColor = True
        '
        'ButtonClearAll
        '
        Me.ButtonClearAll.Location = New System.Drawing.Point(360, 310)
        Me.ButtonClearAll.Name = "ButtonClearAll"
        Me.ButtonClearAll.Size = New System.Drawing.Size(120, 35)
        Me.ButtonClearAll.TabIndex = 4
        Me.ButtonClearAll.Text = "Ryd alle"
        Me.ButtonClearAll.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(280, 360)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(90, 35)
        Me.ButtonOK.TabIndex = 5
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(380, 360)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(90, 35)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "Annuller"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'LabelHelp
        '
        Me.LabelHelp.Location = New System.Drawing.Point(12, 10)
        Me.LabelHelp.Name = "LabelHelp"
        Me.LabelHelp.Size = New System.Drawing.Size(468, 60)
        Me.LabelHelp.TabIndex = 7
        Me.LabelHelp.Text = "Vælg hvilke dage der skal være sammen i en gruppe." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "F.eks. kan weekendvagter fordeles som Fre" &
    "+Lør+Søn."
        '
        'DagGruppeDialog
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(492, 407)
        Me.Controls.Add(Me.LabelHelp)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonClearAll)
        Me.Controls.Add(Me.ButtonRemoveGroup)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonAddGroup)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DagGruppeDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Konfigurer Dag-grupper"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckSon As CheckBox
    Friend WithEvents CheckLor As CheckBox
    Friend WithEvents CheckFre As CheckBox
    Friend WithEvents CheckTor As CheckBox
    Friend WithEvents CheckOns As CheckBox
    Friend WithEvents CheckTir As CheckBox
    Friend WithEvents CheckMan As CheckBox
    Friend WithEvents ButtonAddGroup As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ListBoxGroups As ListBox
    Friend WithEvents ButtonRemoveGroup As Button
    Friend WithEvents ButtonClearAll As Button
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents LabelHelp As Label
End Class
