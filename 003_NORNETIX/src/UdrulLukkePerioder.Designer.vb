<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UdrulLukkePerioder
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
        Me.grpPerioder = New System.Windows.Forms.GroupBox()
        Me.btnTilfoejInterval = New System.Windows.Forms.Button()
        Me.pnlIntervaller = New System.Windows.Forms.Panel()
        Me.chkGemTilGenbrug = New System.Windows.Forms.CheckBox()
        Me.txtNavn = New System.Windows.Forms.TextBox()
        Me.lblNavn = New System.Windows.Forms.Label()
        Me.btnSlet = New System.Windows.Forms.Button()
        Me.btnHent = New System.Windows.Forms.Button()
        Me.cmbGemtePerioder = New System.Windows.Forms.ComboBox()
        Me.lblGemtePerioder = New System.Windows.Forms.Label()
        Me.grpVagtkode = New System.Windows.Forms.GroupBox()
        Me.chkOverskriv = New System.Windows.Forms.CheckBox()
        Me.chkJusterSluttid = New System.Windows.Forms.CheckBox()
        Me.cmbVagtkode = New System.Windows.Forms.ComboBox()
        Me.lblVagtkode = New System.Windows.Forms.Label()
        Me.grpMedarbejdere = New System.Windows.Forms.GroupBox()
        Me.clbMedarbejdere = New System.Windows.Forms.CheckedListBox()
        Me.cmbGruppeNorm = New System.Windows.Forms.ComboBox()
        Me.radEnkeltvis = New System.Windows.Forms.RadioButton()
        Me.radNormPeriode = New System.Windows.Forms.RadioButton()
        Me.radGruppe = New System.Windows.Forms.RadioButton()
        Me.radAlle = New System.Windows.Forms.RadioButton()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnUdrul = New System.Windows.Forms.Button()
        Me.dgvPreview = New System.Windows.Forms.DataGridView()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnLuk = New System.Windows.Forms.Button()
        Me.grpPerioder.SuspendLayout()
        Me.grpVagtkode.SuspendLayout()
        Me.grpMedarbejdere.SuspendLayout()
        CType(Me.dgvPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpPerioder
        '
        Me.grpPerioder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPerioder.Controls.Add(Me.btnTilfoejInterval)
        Me.grpPerioder.Controls.Add(Me.pnlIntervaller)
        Me.grpPerioder.Controls.Add(Me.chkGemTilGenbrug)
        Me.grpPerioder.Controls.Add(Me.txtNavn)
        Me.grpPerioder.Controls.Add(Me.lblNavn)
        Me.grpPerioder.Controls.Add(Me.btnSlet)
        Me.grpPerioder.Controls.Add(Me.btnHent)
        Me.grpPerioder.Controls.Add(Me.cmbGemtePerioder)
        Me.grpPerioder.Controls.Add(Me.lblGemtePerioder)
        Me.grpPerioder.Location = New System.Drawing.Point(12, 12)
        Me.grpPerioder.Name = "grpPerioder"
        Me.grpPerioder.Size = New System.Drawing.Size(860, 200)
        Me.grpPerioder.TabIndex = 0
        Me.grpPerioder.TabStop = False
        Me.grpPerioder.Text = "Perioder"
        '
        'btnTilfoejInterval
        '
        Me.btnTilfoejInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTilfoejInterval.Location = New System.Drawing.Point(770, 75)
        Me.btnTilfoejInterval.Name = "btnTilfoejInterval"
        Me.btnTilfoejInterval.Size = New System.Drawing.Size(75, 23)
        Me.btnTilfoejInterval.TabIndex = 8
        Me.btnTilfoejInterval.Text = "+ Tilføj"
        Me.btnTilfoejInterval.UseVisualStyleBackColor = True
        '
        'pnlIntervaller
        '
        Me.pnlIntervaller.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlIntervaller.AutoScroll = True
        Me.pnlIntervaller.Location = New System.Drawing.Point(10, 75)
        Me.pnlIntervaller.Name = "pnlIntervaller"
        Me.pnlIntervaller.Size = New System.Drawing.Size(750, 115)
        Me.pnlIntervaller.TabIndex = 7
        '
        'chkGemTilGenbrug
        '
        Me.chkGemTilGenbrug.AutoSize = True
        Me.chkGemTilGenbrug.Location = New System.Drawing.Point(465, 49)
        Me.chkGemTilGenbrug.Name = "chkGemTilGenbrug"
        Me.chkGemTilGenbrug.Size = New System.Drawing.Size(100, 17)
        Me.chkGemTilGenbrug.TabIndex = 6
        Me.chkGemTilGenbrug.Text = "Gem til genbrug"
        Me.chkGemTilGenbrug.UseVisualStyleBackColor = True
        '
        'txtNavn
        '
        Me.txtNavn.Location = New System.Drawing.Point(105, 47)
        Me.txtNavn.Name = "txtNavn"
        Me.txtNavn.Size = New System.Drawing.Size(350, 20)
        Me.txtNavn.TabIndex = 5
        '
        'lblNavn
        '
        Me.lblNavn.AutoSize = True
        Me.lblNavn.Location = New System.Drawing.Point(10, 50)
        Me.lblNavn.Name = "lblNavn"
        Me.lblNavn.Size = New System.Drawing.Size(36, 13)
        Me.lblNavn.TabIndex = 4
        Me.lblNavn.Text = "Navn:"
        '
        'btnSlet
        '
        Me.btnSlet.Location = New System.Drawing.Point(530, 17)
        Me.btnSlet.Name = "btnSlet"
        Me.btnSlet.Size = New System.Drawing.Size(60, 23)
        Me.btnSlet.TabIndex = 3
        Me.btnSlet.Text = "Slet"
        Me.btnSlet.UseVisualStyleBackColor = True
        '
        'btnHent
        '
        Me.btnHent.Location = New System.Drawing.Point(465, 17)
        Me.btnHent.Name = "btnHent"
        Me.btnHent.Size = New System.Drawing.Size(60, 23)
        Me.btnHent.TabIndex = 2
        Me.btnHent.Text = "Hent"
        Me.btnHent.UseVisualStyleBackColor = True
        '
        'cmbGemtePerioder
        '
        Me.cmbGemtePerioder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGemtePerioder.FormattingEnabled = True
        Me.cmbGemtePerioder.Location = New System.Drawing.Point(105, 19)
        Me.cmbGemtePerioder.Name = "cmbGemtePerioder"
        Me.cmbGemtePerioder.Size = New System.Drawing.Size(350, 21)
        Me.cmbGemtePerioder.TabIndex = 1
        '
        'lblGemtePerioder
        '
        Me.lblGemtePerioder.AutoSize = True
        Me.lblGemtePerioder.Location = New System.Drawing.Point(10, 22)
        Me.lblGemtePerioder.Name = "lblGemtePerioder"
        Me.lblGemtePerioder.Size = New System.Drawing.Size(82, 13)
        Me.lblGemtePerioder.TabIndex = 0
        Me.lblGemtePerioder.Text = "Gemte perioder:"
        '
        'grpVagtkode
        '
        Me.grpVagtkode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpVagtkode.Controls.Add(Me.chkOverskriv)
        Me.grpVagtkode.Controls.Add(Me.chkJusterSluttid)
        Me.grpVagtkode.Controls.Add(Me.cmbVagtkode)
        Me.grpVagtkode.Controls.Add(Me.lblVagtkode)
        Me.grpVagtkode.Location = New System.Drawing.Point(12, 218)
        Me.grpVagtkode.Name = "grpVagtkode"
        Me.grpVagtkode.Size = New System.Drawing.Size(860, 75)
        Me.grpVagtkode.TabIndex = 1
        Me.grpVagtkode.TabStop = False
        Me.grpVagtkode.Text = "Vagtkode"
        '
        'chkOverskriv
        '
        Me.chkOverskriv.AutoSize = True
        Me.chkOverskriv.Location = New System.Drawing.Point(400, 50)
        Me.chkOverskriv.Name = "chkOverskriv"
        Me.chkOverskriv.Size = New System.Drawing.Size(164, 17)
        Me.chkOverskriv.TabIndex = 3
        Me.chkOverskriv.Text = "Overskriv eksisterende koder"
        Me.chkOverskriv.UseVisualStyleBackColor = True
        '
        'chkJusterSluttid
        '
        Me.chkJusterSluttid.AutoSize = True
        Me.chkJusterSluttid.Location = New System.Drawing.Point(105, 50)
        Me.chkJusterSluttid.Name = "chkJusterSluttid"
        Me.chkJusterSluttid.Size = New System.Drawing.Size(177, 17)
        Me.chkJusterSluttid.TabIndex = 2
        Me.chkJusterSluttid.Text = "Juster sluttid til ansaettelsesgrad"
        Me.chkJusterSluttid.UseVisualStyleBackColor = True
        '
        'cmbVagtkode
        '
        Me.cmbVagtkode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVagtkode.FormattingEnabled = True
        Me.cmbVagtkode.Location = New System.Drawing.Point(105, 22)
        Me.cmbVagtkode.Name = "cmbVagtkode"
        Me.cmbVagtkode.Size = New System.Drawing.Size(350, 21)
        Me.cmbVagtkode.TabIndex = 1
        '
        'lblVagtkode
        '
        Me.lblVagtkode.AutoSize = True
        Me.lblVagtkode.Location = New System.Drawing.Point(10, 25)
        Me.lblVagtkode.Name = "lblVagtkode"
        Me.lblVagtkode.Size = New System.Drawing.Size(56, 13)
        Me.lblVagtkode.TabIndex = 0
        Me.lblVagtkode.Text = "Vagtkode:"
        '
        'grpMedarbejdere
        '
        Me.grpMedarbejdere.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpMedarbejdere.Controls.Add(Me.clbMedarbejdere)
        Me.grpMedarbejdere.Controls.Add(Me.cmbGruppeNorm)
        Me.grpMedarbejdere.Controls.Add(Me.radEnkeltvis)
        Me.grpMedarbejdere.Controls.Add(Me.radNormPeriode)
        Me.grpMedarbejdere.Controls.Add(Me.radGruppe)
        Me.grpMedarbejdere.Controls.Add(Me.radAlle)
        Me.grpMedarbejdere.Location = New System.Drawing.Point(12, 299)
        Me.grpMedarbejdere.Name = "grpMedarbejdere"
        Me.grpMedarbejdere.Size = New System.Drawing.Size(860, 200)
        Me.grpMedarbejdere.TabIndex = 2
        Me.grpMedarbejdere.TabStop = False
        Me.grpMedarbejdere.Text = "Medarbejdere"
        '
        'clbMedarbejdere
        '
        Me.clbMedarbejdere.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbMedarbejdere.CheckOnClick = True
        Me.clbMedarbejdere.FormattingEnabled = True
        Me.clbMedarbejdere.Location = New System.Drawing.Point(10, 48)
        Me.clbMedarbejdere.Name = "clbMedarbejdere"
        Me.clbMedarbejdere.Size = New System.Drawing.Size(840, 162)
        Me.clbMedarbejdere.TabIndex = 5
        '
        'cmbGruppeNorm
        '
        Me.cmbGruppeNorm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGruppeNorm.Enabled = False
        Me.cmbGruppeNorm.FormattingEnabled = True
        Me.cmbGruppeNorm.Location = New System.Drawing.Point(340, 20)
        Me.cmbGruppeNorm.Name = "cmbGruppeNorm"
        Me.cmbGruppeNorm.Size = New System.Drawing.Size(300, 21)
        Me.cmbGruppeNorm.TabIndex = 4
        '
        'radEnkeltvis
        '
        Me.radEnkeltvis.AutoSize = True
        Me.radEnkeltvis.Location = New System.Drawing.Point(245, 22)
        Me.radEnkeltvis.Name = "radEnkeltvis"
        Me.radEnkeltvis.Size = New System.Drawing.Size(68, 17)
        Me.radEnkeltvis.TabIndex = 3
        Me.radEnkeltvis.Text = "Enkeltvis"
        Me.radEnkeltvis.UseVisualStyleBackColor = True
        '
        'radNormPeriode
        '
        Me.radNormPeriode.AutoSize = True
        Me.radNormPeriode.Location = New System.Drawing.Point(145, 22)
        Me.radNormPeriode.Name = "radNormPeriode"
        Me.radNormPeriode.Size = New System.Drawing.Size(88, 17)
        Me.radNormPeriode.TabIndex = 2
        Me.radNormPeriode.Text = "Norm-periode"
        Me.radNormPeriode.UseVisualStyleBackColor = True
        '
        'radGruppe
        '
        Me.radGruppe.AutoSize = True
        Me.radGruppe.Location = New System.Drawing.Point(70, 22)
        Me.radGruppe.Name = "radGruppe"
        Me.radGruppe.Size = New System.Drawing.Size(60, 17)
        Me.radGruppe.TabIndex = 1
        Me.radGruppe.Text = "Gruppe"
        Me.radGruppe.UseVisualStyleBackColor = True
        '
        'radAlle
        '
        Me.radAlle.AutoSize = True
        Me.radAlle.Checked = True
        Me.radAlle.Location = New System.Drawing.Point(10, 22)
        Me.radAlle.Name = "radAlle"
        Me.radAlle.Size = New System.Drawing.Size(42, 17)
        Me.radAlle.TabIndex = 0
        Me.radAlle.TabStop = True
        Me.radAlle.Text = "Alle"
        Me.radAlle.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(12, 507)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(100, 28)
        Me.btnPreview.TabIndex = 3
        Me.btnPreview.Text = "Preview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnUdrul
        '
        Me.btnUdrul.Location = New System.Drawing.Point(118, 507)
        Me.btnUdrul.Name = "btnUdrul"
        Me.btnUdrul.Size = New System.Drawing.Size(100, 28)
        Me.btnUdrul.TabIndex = 4
        Me.btnUdrul.Text = "Udrul"
        Me.btnUdrul.UseVisualStyleBackColor = True
        '
        'dgvPreview
        '
        Me.dgvPreview.AllowUserToAddRows = False
        Me.dgvPreview.AllowUserToDeleteRows = False
        Me.dgvPreview.AllowUserToResizeColumns = False
        Me.dgvPreview.AllowUserToResizeRows = False
        Me.dgvPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPreview.Location = New System.Drawing.Point(12, 541)
        Me.dgvPreview.Name = "dgvPreview"
        Me.dgvPreview.ReadOnly = True
        Me.dgvPreview.RowHeadersVisible = False
        Me.dgvPreview.RowHeadersWidth = 62
        Me.dgvPreview.Size = New System.Drawing.Size(860, 130)
        Me.dgvPreview.TabIndex = 7
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(230, 514)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 6
        '
        'btnLuk
        '
        Me.btnLuk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLuk.Location = New System.Drawing.Point(772, 507)
        Me.btnLuk.Name = "btnLuk"
        Me.btnLuk.Size = New System.Drawing.Size(100, 28)
        Me.btnLuk.TabIndex = 5
        Me.btnLuk.Text = "Luk"
        Me.btnLuk.UseVisualStyleBackColor = True
        '
        'UdrulLukkePerioder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 682)
        Me.Controls.Add(Me.dgvPreview)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnLuk)
        Me.Controls.Add(Me.btnUdrul)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.grpMedarbejdere)
        Me.Controls.Add(Me.grpVagtkode)
        Me.Controls.Add(Me.grpPerioder)
        Me.MinimumSize = New System.Drawing.Size(798, 694)
        Me.Name = "UdrulLukkePerioder"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Udrul perioder"
        Me.grpPerioder.ResumeLayout(False)
        Me.grpPerioder.PerformLayout()
        Me.grpVagtkode.ResumeLayout(False)
        Me.grpVagtkode.PerformLayout()
        Me.grpMedarbejdere.ResumeLayout(False)
        Me.grpMedarbejdere.PerformLayout()
        CType(Me.dgvPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpPerioder As System.Windows.Forms.GroupBox
    Friend WithEvents pnlIntervaller As System.Windows.Forms.Panel
    Friend WithEvents chkGemTilGenbrug As System.Windows.Forms.CheckBox
    Friend WithEvents txtNavn As System.Windows.Forms.TextBox
    Friend WithEvents lblNavn As System.Windows.Forms.Label
    Friend WithEvents btnSlet As System.Windows.Forms.Button
    Friend WithEvents btnHent As System.Windows.Forms.Button
    Friend WithEvents cmbGemtePerioder As System.Windows.Forms.ComboBox
    Friend WithEvents lblGemtePerioder As System.Windows.Forms.Label
    Friend WithEvents btnTilfoejInterval As System.Windows.Forms.Button
    Friend WithEvents grpVagtkode As System.Windows.Forms.GroupBox
    Friend WithEvents chkOverskriv As System.Windows.Forms.CheckBox
    Friend WithEvents chkJusterSluttid As System.Windows.Forms.CheckBox
    Friend WithEvents cmbVagtkode As System.Windows.Forms.ComboBox
    Friend WithEvents lblVagtkode As System.Windows.Forms.Label
    Friend WithEvents grpMedarbejdere As System.Windows.Forms.GroupBox
    Friend WithEvents clbMedarbejdere As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmbGruppeNorm As System.Windows.Forms.ComboBox
    Friend WithEvents radEnkeltvis As System.Windows.Forms.RadioButton
    Friend WithEvents radNormPeriode As System.Windows.Forms.RadioButton
    Friend WithEvents radGruppe As System.Windows.Forms.RadioButton
    Friend WithEvents radAlle As System.Windows.Forms.RadioButton
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnUdrul As System.Windows.Forms.Button
    Friend WithEvents dgvPreview As System.Windows.Forms.DataGridView
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnLuk As System.Windows.Forms.Button
End Class
