<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatiAzienda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdUscita = New System.Windows.Forms.Button
        Me.cmdAnnulla = New System.Windows.Forms.Button
        Me.cmdSalva = New System.Windows.Forms.Button
        Me.lblCap = New System.Windows.Forms.Label
        Me.lblPartitaVA = New System.Windows.Forms.Label
        Me.lblIndirizzo = New System.Windows.Forms.Label
        Me.txtPartitaIVA = New System.Windows.Forms.TextBox
        Me.txtIndirizzo = New System.Windows.Forms.TextBox
        Me.txtCap = New System.Windows.Forms.TextBox
        Me.txtLocalita = New System.Windows.Forms.TextBox
        Me.lblLocalita = New System.Windows.Forms.Label
        Me.lblProv = New System.Windows.Forms.Label
        Me.txtProvincia = New System.Windows.Forms.TextBox
        Me.grbPeriodo = New System.Windows.Forms.GroupBox
        Me.lblAnno = New System.Windows.Forms.Label
        Me.lblMese = New System.Windows.Forms.Label
        Me.txtAnno = New System.Windows.Forms.TextBox
        Me.txtMese = New System.Windows.Forms.TextBox
        Me.grbRagioneSociale = New System.Windows.Forms.GroupBox
        Me.txtRagSoc2 = New System.Windows.Forms.TextBox
        Me.txtRagSoc1 = New System.Windows.Forms.TextBox
        Me.lblRagSoc1 = New System.Windows.Forms.Label
        Me.lblRagSoc2 = New System.Windows.Forms.Label
        Me.txtPEC = New System.Windows.Forms.TextBox
        Me.lblPEC = New System.Windows.Forms.Label
        Me.txtPosENPAPI_1 = New System.Windows.Forms.TextBox
        Me.lblPosENPAPI = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.grbPeriodo.SuspendLayout()
        Me.grbRagioneSociale.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdUscita
        '
        Me.cmdUscita.Image = Global.GARBETRO.My.Resources.Resources.v_ico_exit
        Me.cmdUscita.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdUscita.Location = New System.Drawing.Point(494, 344)
        Me.cmdUscita.Name = "cmdUscita"
        Me.cmdUscita.Size = New System.Drawing.Size(114, 38)
        Me.cmdUscita.TabIndex = 13
        Me.cmdUscita.Text = "Chiudi"
        Me.cmdUscita.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUscita.UseVisualStyleBackColor = True
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Image = Global.GARBETRO.My.Resources.Resources.icon_undo
        Me.cmdAnnulla.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAnnulla.Location = New System.Drawing.Point(253, 344)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(114, 38)
        Me.cmdAnnulla.TabIndex = 12
        Me.cmdAnnulla.Text = "Annulla"
        Me.cmdAnnulla.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAnnulla.UseVisualStyleBackColor = True
        '
        'cmdSalva
        '
        Me.cmdSalva.Image = Global.GARBETRO.My.Resources.Resources.saveIcon
        Me.cmdSalva.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSalva.Location = New System.Drawing.Point(12, 344)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(114, 38)
        Me.cmdSalva.TabIndex = 11
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSalva.UseVisualStyleBackColor = True
        '
        'lblCap
        '
        Me.lblCap.AutoSize = True
        Me.lblCap.Location = New System.Drawing.Point(114, 234)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(26, 13)
        Me.lblCap.TabIndex = 46
        Me.lblCap.Text = "Cap"
        '
        'lblPartitaVA
        '
        Me.lblPartitaVA.AutoSize = True
        Me.lblPartitaVA.Location = New System.Drawing.Point(14, 182)
        Me.lblPartitaVA.Name = "lblPartitaVA"
        Me.lblPartitaVA.Size = New System.Drawing.Size(126, 13)
        Me.lblPartitaVA.TabIndex = 47
        Me.lblPartitaVA.Text = "Cod. Fiscale / Partita IVA"
        Me.lblPartitaVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIndirizzo
        '
        Me.lblIndirizzo.AutoSize = True
        Me.lblIndirizzo.Location = New System.Drawing.Point(95, 212)
        Me.lblIndirizzo.Name = "lblIndirizzo"
        Me.lblIndirizzo.Size = New System.Drawing.Size(45, 13)
        Me.lblIndirizzo.TabIndex = 48
        Me.lblIndirizzo.Text = "Indirizzo"
        '
        'txtPartitaIVA
        '
        Me.txtPartitaIVA.Location = New System.Drawing.Point(160, 179)
        Me.txtPartitaIVA.MaxLength = 16
        Me.txtPartitaIVA.Name = "txtPartitaIVA"
        Me.txtPartitaIVA.Size = New System.Drawing.Size(143, 20)
        Me.txtPartitaIVA.TabIndex = 5
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.Location = New System.Drawing.Point(160, 205)
        Me.txtIndirizzo.MaxLength = 30
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(231, 20)
        Me.txtIndirizzo.TabIndex = 6
        '
        'txtCap
        '
        Me.txtCap.Location = New System.Drawing.Point(160, 231)
        Me.txtCap.MaxLength = 5
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(73, 20)
        Me.txtCap.TabIndex = 7
        Me.txtCap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLocalita
        '
        Me.txtLocalita.Location = New System.Drawing.Point(309, 231)
        Me.txtLocalita.MaxLength = 25
        Me.txtLocalita.Name = "txtLocalita"
        Me.txtLocalita.Size = New System.Drawing.Size(177, 20)
        Me.txtLocalita.TabIndex = 8
        '
        'lblLocalita
        '
        Me.lblLocalita.AutoSize = True
        Me.lblLocalita.Location = New System.Drawing.Point(256, 234)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.Size = New System.Drawing.Size(44, 13)
        Me.lblLocalita.TabIndex = 59
        Me.lblLocalita.Text = "Località"
        '
        'lblProv
        '
        Me.lblProv.AutoSize = True
        Me.lblProv.Location = New System.Drawing.Point(499, 234)
        Me.lblProv.Name = "lblProv"
        Me.lblProv.Size = New System.Drawing.Size(32, 13)
        Me.lblProv.TabIndex = 60
        Me.lblProv.Text = "Prov."
        '
        'txtProvincia
        '
        Me.txtProvincia.Location = New System.Drawing.Point(540, 231)
        Me.txtProvincia.MaxLength = 2
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.Size = New System.Drawing.Size(49, 20)
        Me.txtProvincia.TabIndex = 9
        Me.txtProvincia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grbPeriodo
        '
        Me.grbPeriodo.Controls.Add(Me.lblAnno)
        Me.grbPeriodo.Controls.Add(Me.lblMese)
        Me.grbPeriodo.Controls.Add(Me.txtAnno)
        Me.grbPeriodo.Controls.Add(Me.txtMese)
        Me.grbPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbPeriodo.Location = New System.Drawing.Point(14, 12)
        Me.grbPeriodo.Name = "grbPeriodo"
        Me.grbPeriodo.Size = New System.Drawing.Size(234, 66)
        Me.grbPeriodo.TabIndex = 68
        Me.grbPeriodo.TabStop = False
        Me.grbPeriodo.Text = "Periodo di inizio denunce"
        '
        'lblAnno
        '
        Me.lblAnno.AutoSize = True
        Me.lblAnno.Location = New System.Drawing.Point(132, 32)
        Me.lblAnno.Name = "lblAnno"
        Me.lblAnno.Size = New System.Drawing.Size(32, 13)
        Me.lblAnno.TabIndex = 43
        Me.lblAnno.Text = "Anno"
        '
        'lblMese
        '
        Me.lblMese.AutoSize = True
        Me.lblMese.Location = New System.Drawing.Point(18, 32)
        Me.lblMese.Name = "lblMese"
        Me.lblMese.Size = New System.Drawing.Size(33, 13)
        Me.lblMese.TabIndex = 42
        Me.lblMese.Text = "Mese"
        '
        'txtAnno
        '
        Me.txtAnno.Location = New System.Drawing.Point(170, 28)
        Me.txtAnno.MaxLength = 4
        Me.txtAnno.Name = "txtAnno"
        Me.txtAnno.Size = New System.Drawing.Size(49, 20)
        Me.txtAnno.TabIndex = 2
        Me.txtAnno.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMese
        '
        Me.txtMese.Location = New System.Drawing.Point(67, 29)
        Me.txtMese.MaxLength = 2
        Me.txtMese.Name = "txtMese"
        Me.txtMese.Size = New System.Drawing.Size(49, 20)
        Me.txtMese.TabIndex = 1
        Me.txtMese.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grbRagioneSociale
        '
        Me.grbRagioneSociale.Controls.Add(Me.txtRagSoc2)
        Me.grbRagioneSociale.Controls.Add(Me.txtRagSoc1)
        Me.grbRagioneSociale.Controls.Add(Me.lblRagSoc1)
        Me.grbRagioneSociale.Controls.Add(Me.lblRagSoc2)
        Me.grbRagioneSociale.Location = New System.Drawing.Point(14, 86)
        Me.grbRagioneSociale.Name = "grbRagioneSociale"
        Me.grbRagioneSociale.Size = New System.Drawing.Size(594, 82)
        Me.grbRagioneSociale.TabIndex = 70
        Me.grbRagioneSociale.TabStop = False
        Me.grbRagioneSociale.Text = "Ragione Sociale"
        '
        'txtRagSoc2
        '
        Me.txtRagSoc2.Location = New System.Drawing.Point(146, 52)
        Me.txtRagSoc2.MaxLength = 35
        Me.txtRagSoc2.Name = "txtRagSoc2"
        Me.txtRagSoc2.Size = New System.Drawing.Size(231, 20)
        Me.txtRagSoc2.TabIndex = 4
        '
        'txtRagSoc1
        '
        Me.txtRagSoc1.Location = New System.Drawing.Point(146, 23)
        Me.txtRagSoc1.MaxLength = 35
        Me.txtRagSoc1.Name = "txtRagSoc1"
        Me.txtRagSoc1.Size = New System.Drawing.Size(231, 20)
        Me.txtRagSoc1.TabIndex = 3
        '
        'lblRagSoc1
        '
        Me.lblRagSoc1.AutoSize = True
        Me.lblRagSoc1.Location = New System.Drawing.Point(18, 23)
        Me.lblRagSoc1.Name = "lblRagSoc1"
        Me.lblRagSoc1.Size = New System.Drawing.Size(115, 13)
        Me.lblRagSoc1.TabIndex = 57
        Me.lblRagSoc1.Text = "Ragione sociale: 1 riga"
        '
        'lblRagSoc2
        '
        Me.lblRagSoc2.AutoSize = True
        Me.lblRagSoc2.Location = New System.Drawing.Point(18, 52)
        Me.lblRagSoc2.Name = "lblRagSoc2"
        Me.lblRagSoc2.Size = New System.Drawing.Size(115, 13)
        Me.lblRagSoc2.TabIndex = 56
        Me.lblRagSoc2.Text = "Ragione sociale: 2 riga"
        '
        'txtPEC
        '
        Me.txtPEC.Location = New System.Drawing.Point(160, 257)
        Me.txtPEC.MaxLength = 50
        Me.txtPEC.Name = "txtPEC"
        Me.txtPEC.Size = New System.Drawing.Size(429, 20)
        Me.txtPEC.TabIndex = 10
        '
        'lblPEC
        '
        Me.lblPEC.AutoSize = True
        Me.lblPEC.Location = New System.Drawing.Point(68, 260)
        Me.lblPEC.Name = "lblPEC"
        Me.lblPEC.Size = New System.Drawing.Size(78, 13)
        Me.lblPEC.TabIndex = 73
        Me.lblPEC.Text = "Indirizzo P.E.C."
        '
        'txtPosENPAPI_1
        '
        Me.txtPosENPAPI_1.Location = New System.Drawing.Point(444, 37)
        Me.txtPosENPAPI_1.MaxLength = 4
        Me.txtPosENPAPI_1.Name = "txtPosENPAPI_1"
        Me.txtPosENPAPI_1.Size = New System.Drawing.Size(49, 20)
        Me.txtPosENPAPI_1.TabIndex = 0
        Me.txtPosENPAPI_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPosENPAPI
        '
        Me.lblPosENPAPI.Location = New System.Drawing.Point(306, 40)
        Me.lblPosENPAPI.Name = "lblPosENPAPI"
        Me.lblPosENPAPI.Size = New System.Drawing.Size(132, 13)
        Me.lblPosENPAPI.TabIndex = 75
        Me.lblPosENPAPI.Text = "Codice posizione ENPAPI"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(68, 295)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(521, 46)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "È necessario inserire i dati comunicati da ENPAPI con l’invio del provvedimento di" & _
            " registrazione del Committente. Eventuali discordanze potranno costituire motivo " & _
            "di non accettazione delle denunce."
        '
        'frmDatiAzienda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 394)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPosENPAPI)
        Me.Controls.Add(Me.txtPosENPAPI_1)
        Me.Controls.Add(Me.txtPEC)
        Me.Controls.Add(Me.txtPartitaIVA)
        Me.Controls.Add(Me.lblPartitaVA)
        Me.Controls.Add(Me.lblPEC)
        Me.Controls.Add(Me.grbRagioneSociale)
        Me.Controls.Add(Me.grbPeriodo)
        Me.Controls.Add(Me.cmdUscita)
        Me.Controls.Add(Me.cmdAnnulla)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.txtProvincia)
        Me.Controls.Add(Me.lblProv)
        Me.Controls.Add(Me.lblLocalita)
        Me.Controls.Add(Me.txtLocalita)
        Me.Controls.Add(Me.txtCap)
        Me.Controls.Add(Me.txtIndirizzo)
        Me.Controls.Add(Me.lblIndirizzo)
        Me.Controls.Add(Me.lblCap)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDatiAzienda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dati Azienda"
        Me.grbPeriodo.ResumeLayout(False)
        Me.grbPeriodo.PerformLayout()
        Me.grbRagioneSociale.ResumeLayout(False)
        Me.grbRagioneSociale.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdUscita As System.Windows.Forms.Button
    Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents lblCap As System.Windows.Forms.Label
    Friend WithEvents lblPartitaVA As System.Windows.Forms.Label
    Friend WithEvents lblIndirizzo As System.Windows.Forms.Label
    Friend WithEvents txtPartitaIVA As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirizzo As System.Windows.Forms.TextBox
    Friend WithEvents txtCap As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalita As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalita As System.Windows.Forms.Label
    Friend WithEvents lblProv As System.Windows.Forms.Label
    Friend WithEvents txtProvincia As System.Windows.Forms.TextBox
    Friend WithEvents grbPeriodo As System.Windows.Forms.GroupBox
    Friend WithEvents lblAnno As System.Windows.Forms.Label
    Friend WithEvents lblMese As System.Windows.Forms.Label
    Friend WithEvents txtAnno As System.Windows.Forms.TextBox
    Friend WithEvents txtMese As System.Windows.Forms.TextBox
    Friend WithEvents grbRagioneSociale As System.Windows.Forms.GroupBox
    Friend WithEvents txtRagSoc2 As System.Windows.Forms.TextBox
    Friend WithEvents txtRagSoc1 As System.Windows.Forms.TextBox
    Friend WithEvents lblRagSoc1 As System.Windows.Forms.Label
    Friend WithEvents lblRagSoc2 As System.Windows.Forms.Label
    Friend WithEvents txtPEC As System.Windows.Forms.TextBox
    Friend WithEvents lblPEC As System.Windows.Forms.Label
    Friend WithEvents txtPosENPAPI_1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPosENPAPI As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
