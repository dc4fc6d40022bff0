<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnagraficaDipendente
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblData = New System.Windows.Forms.Label
        Me.txtSesso = New System.Windows.Forms.TextBox
        Me.lbl_Sesso = New System.Windows.Forms.Label
        Me.txtProvNascita = New System.Windows.Forms.TextBox
        Me.lblProvNascita = New System.Windows.Forms.Label
        Me.txtLuogo = New System.Windows.Forms.TextBox
        Me.lblLuogo = New System.Windows.Forms.Label
        Me.txtLocResidenza = New System.Windows.Forms.TextBox
        Me.txtNazione = New System.Windows.Forms.TextBox
        Me.txtProvResidenza = New System.Windows.Forms.TextBox
        Me.txtCap = New System.Windows.Forms.TextBox
        Me.txtIndirizzo = New System.Windows.Forms.TextBox
        Me.lblIndirizzo = New System.Windows.Forms.Label
        Me.lbl_Cap = New System.Windows.Forms.Label
        Me.lblProvResidenza = New System.Windows.Forms.Label
        Me.lblNazione = New System.Windows.Forms.Label
        Me.lblLocResidenza = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.txtCognome = New System.Windows.Forms.TextBox
        Me.lbl_Nome = New System.Windows.Forms.Label
        Me.lblCognome = New System.Windows.Forms.Label
        Me.txtCodiceFiscale = New System.Windows.Forms.TextBox
        Me.lblCodiceFiscale = New System.Windows.Forms.Label
        Me.grpDatiDipendente = New System.Windows.Forms.GroupBox
        Me.grpNascita = New System.Windows.Forms.GroupBox
        Me.meDataNascita = New System.Windows.Forms.MaskedTextBox
        Me.grpResidenza = New System.Windows.Forms.GroupBox
        Me.chkAttivo = New System.Windows.Forms.CheckBox
        Me.cmdPrecedente = New System.Windows.Forms.Button
        Me.cmdSuccessivo = New System.Windows.Forms.Button
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.cmdRetribuzioni = New System.Windows.Forms.Button
        Me.cmdAnnulla = New System.Windows.Forms.Button
        Me.cmdSalva = New System.Windows.Forms.Button
        Me.cmdStampa = New System.Windows.Forms.Button
        Me.cmdNuovo = New System.Windows.Forms.Button
        Me.grpDatiDipendente.SuspendLayout()
        Me.grpNascita.SuspendLayout()
        Me.grpResidenza.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.Location = New System.Drawing.Point(65, 48)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(30, 13)
        Me.lblData.TabIndex = 82
        Me.lblData.Text = "Data"
        '
        'txtSesso
        '
        Me.txtSesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSesso.Location = New System.Drawing.Point(252, 45)
        Me.txtSesso.MaxLength = 1
        Me.txtSesso.Name = "txtSesso"
        Me.txtSesso.Size = New System.Drawing.Size(33, 20)
        Me.txtSesso.TabIndex = 89
        Me.txtSesso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Sesso
        '
        Me.lbl_Sesso.AutoSize = True
        Me.lbl_Sesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Sesso.Location = New System.Drawing.Point(212, 48)
        Me.lbl_Sesso.Name = "lbl_Sesso"
        Me.lbl_Sesso.Size = New System.Drawing.Size(36, 13)
        Me.lbl_Sesso.TabIndex = 84
        Me.lbl_Sesso.Text = "Sesso"
        '
        'txtProvNascita
        '
        Me.txtProvNascita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvNascita.Location = New System.Drawing.Point(373, 16)
        Me.txtProvNascita.MaxLength = 2
        Me.txtProvNascita.Name = "txtProvNascita"
        Me.txtProvNascita.Size = New System.Drawing.Size(36, 20)
        Me.txtProvNascita.TabIndex = 81
        Me.txtProvNascita.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblProvNascita
        '
        Me.lblProvNascita.AutoSize = True
        Me.lblProvNascita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvNascita.Location = New System.Drawing.Point(316, 19)
        Me.lblProvNascita.Name = "lblProvNascita"
        Me.lblProvNascita.Size = New System.Drawing.Size(51, 13)
        Me.lblProvNascita.TabIndex = 80
        Me.lblProvNascita.Text = "Provincia"
        '
        'txtLuogo
        '
        Me.txtLuogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLuogo.Location = New System.Drawing.Point(111, 16)
        Me.txtLuogo.MaxLength = 25
        Me.txtLuogo.Name = "txtLuogo"
        Me.txtLuogo.Size = New System.Drawing.Size(174, 20)
        Me.txtLuogo.TabIndex = 79
        '
        'lblLuogo
        '
        Me.lblLuogo.AutoSize = True
        Me.lblLuogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLuogo.Location = New System.Drawing.Point(58, 19)
        Me.lblLuogo.Name = "lblLuogo"
        Me.lblLuogo.Size = New System.Drawing.Size(37, 13)
        Me.lblLuogo.TabIndex = 78
        Me.lblLuogo.Text = "Luogo"
        '
        'txtLocResidenza
        '
        Me.txtLocResidenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocResidenza.Location = New System.Drawing.Point(339, 40)
        Me.txtLocResidenza.MaxLength = 25
        Me.txtLocResidenza.Name = "txtLocResidenza"
        Me.txtLocResidenza.Size = New System.Drawing.Size(161, 20)
        Me.txtLocResidenza.TabIndex = 73
        '
        'txtNazione
        '
        Me.txtNazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNazione.Location = New System.Drawing.Point(339, 66)
        Me.txtNazione.MaxLength = 25
        Me.txtNazione.Name = "txtNazione"
        Me.txtNazione.Size = New System.Drawing.Size(161, 20)
        Me.txtNazione.TabIndex = 75
        '
        'txtProvResidenza
        '
        Me.txtProvResidenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvResidenza.Location = New System.Drawing.Point(114, 66)
        Me.txtProvResidenza.MaxLength = 2
        Me.txtProvResidenza.Name = "txtProvResidenza"
        Me.txtProvResidenza.Size = New System.Drawing.Size(49, 20)
        Me.txtProvResidenza.TabIndex = 74
        Me.txtProvResidenza.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCap
        '
        Me.txtCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCap.Location = New System.Drawing.Point(115, 40)
        Me.txtCap.MaxLength = 5
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(48, 20)
        Me.txtCap.TabIndex = 72
        Me.txtCap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo.Location = New System.Drawing.Point(115, 14)
        Me.txtIndirizzo.MaxLength = 40
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(259, 20)
        Me.txtIndirizzo.TabIndex = 71
        '
        'lblIndirizzo
        '
        Me.lblIndirizzo.AutoSize = True
        Me.lblIndirizzo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndirizzo.Location = New System.Drawing.Point(54, 19)
        Me.lblIndirizzo.Name = "lblIndirizzo"
        Me.lblIndirizzo.Size = New System.Drawing.Size(45, 13)
        Me.lblIndirizzo.TabIndex = 70
        Me.lblIndirizzo.Text = "Indirizzo"
        '
        'lbl_Cap
        '
        Me.lbl_Cap.AutoSize = True
        Me.lbl_Cap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Cap.Location = New System.Drawing.Point(73, 45)
        Me.lbl_Cap.Name = "lbl_Cap"
        Me.lbl_Cap.Size = New System.Drawing.Size(26, 13)
        Me.lbl_Cap.TabIndex = 69
        Me.lbl_Cap.Text = "Cap"
        '
        'lblProvResidenza
        '
        Me.lblProvResidenza.AutoSize = True
        Me.lblProvResidenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProvResidenza.Location = New System.Drawing.Point(47, 71)
        Me.lblProvResidenza.Name = "lblProvResidenza"
        Me.lblProvResidenza.Size = New System.Drawing.Size(51, 13)
        Me.lblProvResidenza.TabIndex = 68
        Me.lblProvResidenza.Text = "Provincia"
        '
        'lblNazione
        '
        Me.lblNazione.AutoSize = True
        Me.lblNazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNazione.Location = New System.Drawing.Point(273, 71)
        Me.lblNazione.Name = "lblNazione"
        Me.lblNazione.Size = New System.Drawing.Size(46, 13)
        Me.lblNazione.TabIndex = 67
        Me.lblNazione.Text = "Nazione"
        '
        'lblLocResidenza
        '
        Me.lblLocResidenza.AutoSize = True
        Me.lblLocResidenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocResidenza.Location = New System.Drawing.Point(275, 45)
        Me.lblLocResidenza.Name = "lblLocResidenza"
        Me.lblLocResidenza.Size = New System.Drawing.Size(44, 13)
        Me.lblLocResidenza.TabIndex = 66
        Me.lblLocResidenza.Text = "Località"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(115, 84)
        Me.txtNome.MaxLength = 15
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(118, 20)
        Me.txtNome.TabIndex = 62
        '
        'txtCognome
        '
        Me.txtCognome.Location = New System.Drawing.Point(115, 58)
        Me.txtCognome.MaxLength = 25
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(170, 20)
        Me.txtCognome.TabIndex = 60
        '
        'lbl_Nome
        '
        Me.lbl_Nome.AutoSize = True
        Me.lbl_Nome.Location = New System.Drawing.Point(65, 89)
        Me.lbl_Nome.Name = "lbl_Nome"
        Me.lbl_Nome.Size = New System.Drawing.Size(35, 13)
        Me.lbl_Nome.TabIndex = 61
        Me.lbl_Nome.Text = "Nome"
        '
        'lblCognome
        '
        Me.lblCognome.AutoSize = True
        Me.lblCognome.Location = New System.Drawing.Point(48, 62)
        Me.lblCognome.Name = "lblCognome"
        Me.lblCognome.Size = New System.Drawing.Size(52, 13)
        Me.lblCognome.TabIndex = 59
        Me.lblCognome.Text = "Cognome"
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(115, 14)
        Me.txtCodiceFiscale.MaxLength = 16
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(170, 20)
        Me.txtCodiceFiscale.TabIndex = 54
        '
        'lblCodiceFiscale
        '
        Me.lblCodiceFiscale.AutoSize = True
        Me.lblCodiceFiscale.Location = New System.Drawing.Point(27, 17)
        Me.lblCodiceFiscale.Name = "lblCodiceFiscale"
        Me.lblCodiceFiscale.Size = New System.Drawing.Size(73, 13)
        Me.lblCodiceFiscale.TabIndex = 53
        Me.lblCodiceFiscale.Text = "Codice fiscale"
        '
        'grpDatiDipendente
        '
        Me.grpDatiDipendente.Controls.Add(Me.txtNome)
        Me.grpDatiDipendente.Controls.Add(Me.txtCognome)
        Me.grpDatiDipendente.Controls.Add(Me.lbl_Nome)
        Me.grpDatiDipendente.Controls.Add(Me.lblCognome)
        Me.grpDatiDipendente.Controls.Add(Me.txtCodiceFiscale)
        Me.grpDatiDipendente.Controls.Add(Me.lblCodiceFiscale)
        Me.grpDatiDipendente.Location = New System.Drawing.Point(17, 3)
        Me.grpDatiDipendente.Name = "grpDatiDipendente"
        Me.grpDatiDipendente.Size = New System.Drawing.Size(409, 110)
        Me.grpDatiDipendente.TabIndex = 98
        Me.grpDatiDipendente.TabStop = False
        '
        'grpNascita
        '
        Me.grpNascita.Controls.Add(Me.meDataNascita)
        Me.grpNascita.Controls.Add(Me.txtLuogo)
        Me.grpNascita.Controls.Add(Me.lblLuogo)
        Me.grpNascita.Controls.Add(Me.lbl_Sesso)
        Me.grpNascita.Controls.Add(Me.lblData)
        Me.grpNascita.Controls.Add(Me.lblProvNascita)
        Me.grpNascita.Controls.Add(Me.txtProvNascita)
        Me.grpNascita.Controls.Add(Me.txtSesso)
        Me.grpNascita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNascita.Location = New System.Drawing.Point(17, 119)
        Me.grpNascita.Name = "grpNascita"
        Me.grpNascita.Size = New System.Drawing.Size(587, 74)
        Me.grpNascita.TabIndex = 99
        Me.grpNascita.TabStop = False
        Me.grpNascita.Text = "Nascita"
        '
        'meDataNascita
        '
        Me.meDataNascita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.meDataNascita.Location = New System.Drawing.Point(111, 45)
        Me.meDataNascita.Mask = "00/00/0000"
        Me.meDataNascita.Name = "meDataNascita"
        Me.meDataNascita.Size = New System.Drawing.Size(81, 20)
        Me.meDataNascita.TabIndex = 88
        '
        'grpResidenza
        '
        Me.grpResidenza.Controls.Add(Me.lblIndirizzo)
        Me.grpResidenza.Controls.Add(Me.txtIndirizzo)
        Me.grpResidenza.Controls.Add(Me.txtProvResidenza)
        Me.grpResidenza.Controls.Add(Me.txtLocResidenza)
        Me.grpResidenza.Controls.Add(Me.txtNazione)
        Me.grpResidenza.Controls.Add(Me.lblNazione)
        Me.grpResidenza.Controls.Add(Me.lblProvResidenza)
        Me.grpResidenza.Controls.Add(Me.lblLocResidenza)
        Me.grpResidenza.Controls.Add(Me.lbl_Cap)
        Me.grpResidenza.Controls.Add(Me.txtCap)
        Me.grpResidenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpResidenza.Location = New System.Drawing.Point(17, 199)
        Me.grpResidenza.Name = "grpResidenza"
        Me.grpResidenza.Size = New System.Drawing.Size(587, 92)
        Me.grpResidenza.TabIndex = 100
        Me.grpResidenza.TabStop = False
        Me.grpResidenza.Text = "Residenza"
        '
        'chkAttivo
        '
        Me.chkAttivo.AutoSize = True
        Me.chkAttivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttivo.ForeColor = System.Drawing.Color.Red
        Me.chkAttivo.Location = New System.Drawing.Point(465, 19)
        Me.chkAttivo.Name = "chkAttivo"
        Me.chkAttivo.Size = New System.Drawing.Size(115, 17)
        Me.chkAttivo.TabIndex = 108
        Me.chkAttivo.Text = "Contratto Attivo"
        Me.chkAttivo.UseVisualStyleBackColor = True
        '
        'cmdPrecedente
        '
        Me.cmdPrecedente.Image = My.Resources.Resources.omino_rosso
        Me.cmdPrecedente.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdPrecedente.Location = New System.Drawing.Point(188, 374)
        Me.cmdPrecedente.Name = "cmdPrecedente"
        Me.cmdPrecedente.Size = New System.Drawing.Size(114, 38)
        Me.cmdPrecedente.TabIndex = 107
        Me.cmdPrecedente.Text = "Precedente"
        Me.cmdPrecedente.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdPrecedente.UseVisualStyleBackColor = True
        '
        'cmdSuccessivo
        '
        Me.cmdSuccessivo.Image = My.Resources.Resources.omino_rosso
        Me.cmdSuccessivo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSuccessivo.Location = New System.Drawing.Point(321, 374)
        Me.cmdSuccessivo.Name = "cmdSuccessivo"
        Me.cmdSuccessivo.Size = New System.Drawing.Size(114, 38)
        Me.cmdSuccessivo.TabIndex = 106
        Me.cmdSuccessivo.Text = "Successivo"
        Me.cmdSuccessivo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSuccessivo.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(454, 374)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 105
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'cmdRetribuzioni
        '
        Me.cmdRetribuzioni.Image = My.Resources.Resources.iconEuro
        Me.cmdRetribuzioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRetribuzioni.Location = New System.Drawing.Point(454, 320)
        Me.cmdRetribuzioni.Name = "cmdRetribuzioni"
        Me.cmdRetribuzioni.Size = New System.Drawing.Size(114, 38)
        Me.cmdRetribuzioni.TabIndex = 104
        Me.cmdRetribuzioni.Text = "Compensi"
        Me.cmdRetribuzioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRetribuzioni.UseVisualStyleBackColor = True
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Image = My.Resources.Resources.icon_undo
        Me.cmdAnnulla.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAnnulla.Location = New System.Drawing.Point(188, 320)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(114, 38)
        Me.cmdAnnulla.TabIndex = 93
        Me.cmdAnnulla.Text = "Annulla"
        Me.cmdAnnulla.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAnnulla.UseVisualStyleBackColor = True
        '
        'cmdSalva
        '
        Me.cmdSalva.Image = My.Resources.Resources.saveIcon
        Me.cmdSalva.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSalva.Location = New System.Drawing.Point(321, 320)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(114, 38)
        Me.cmdSalva.TabIndex = 92
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSalva.UseVisualStyleBackColor = True
        '
        'cmdStampa
        '
        Me.cmdStampa.Image = My.Resources.Resources.print_icon
        Me.cmdStampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdStampa.Location = New System.Drawing.Point(55, 374)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(114, 38)
        Me.cmdStampa.TabIndex = 91
        Me.cmdStampa.Text = "Stampa Elenco"
        Me.cmdStampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdStampa.UseVisualStyleBackColor = True
        '
        'cmdNuovo
        '
        Me.cmdNuovo.Image = My.Resources.Resources.nuovo_ico
        Me.cmdNuovo.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdNuovo.Location = New System.Drawing.Point(55, 320)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Size = New System.Drawing.Size(114, 38)
        Me.cmdNuovo.TabIndex = 89
        Me.cmdNuovo.Text = "Nuovo"
        Me.cmdNuovo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdNuovo.UseVisualStyleBackColor = True
        '
        'frmAnagraficaDipendente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(618, 436)
        Me.Controls.Add(Me.chkAttivo)
        Me.Controls.Add(Me.cmdPrecedente)
        Me.Controls.Add(Me.cmdSuccessivo)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdRetribuzioni)
        Me.Controls.Add(Me.grpResidenza)
        Me.Controls.Add(Me.grpNascita)
        Me.Controls.Add(Me.grpDatiDipendente)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.cmdNuovo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnagraficaDipendente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anagrafica infermieri"
        Me.grpDatiDipendente.ResumeLayout(False)
        Me.grpDatiDipendente.PerformLayout()
        Me.grpNascita.ResumeLayout(False)
        Me.grpNascita.PerformLayout()
        Me.grpResidenza.ResumeLayout(False)
        Me.grpResidenza.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents cmdNuovo As System.Windows.Forms.Button
    Friend WithEvents txtSesso As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Sesso As System.Windows.Forms.Label
    Friend WithEvents txtProvNascita As System.Windows.Forms.TextBox
    Friend WithEvents lblProvNascita As System.Windows.Forms.Label
    Friend WithEvents txtLuogo As System.Windows.Forms.TextBox
    Friend WithEvents lblLuogo As System.Windows.Forms.Label
    Friend WithEvents txtLocResidenza As System.Windows.Forms.TextBox
    Friend WithEvents txtNazione As System.Windows.Forms.TextBox
    Friend WithEvents txtProvResidenza As System.Windows.Forms.TextBox
    Friend WithEvents txtCap As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirizzo As System.Windows.Forms.TextBox
    Friend WithEvents lblIndirizzo As System.Windows.Forms.Label
    Friend WithEvents lbl_Cap As System.Windows.Forms.Label
    Friend WithEvents lblProvResidenza As System.Windows.Forms.Label
    Friend WithEvents lblNazione As System.Windows.Forms.Label
    Friend WithEvents lblLocResidenza As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents txtCognome As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Nome As System.Windows.Forms.Label
    Friend WithEvents lblCognome As System.Windows.Forms.Label
    Friend WithEvents txtCodiceFiscale As System.Windows.Forms.TextBox
    Friend WithEvents lblCodiceFiscale As System.Windows.Forms.Label
    Friend WithEvents grpDatiDipendente As System.Windows.Forms.GroupBox
    Friend WithEvents grpNascita As System.Windows.Forms.GroupBox
    Friend WithEvents grpResidenza As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRetribuzioni As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents cmdPrecedente As System.Windows.Forms.Button
    Friend WithEvents cmdSuccessivo As System.Windows.Forms.Button
    Friend WithEvents chkAttivo As System.Windows.Forms.CheckBox
    Friend WithEvents meDataNascita As System.Windows.Forms.MaskedTextBox
End Class
