<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblMeseAnno = New System.Windows.Forms.Label
        Me.lblProvincia = New System.Windows.Forms.Label
        Me.lblLocalita = New System.Windows.Forms.Label
        Me.lblCap = New System.Windows.Forms.Label
        Me.lblIndirizzo = New System.Windows.Forms.Label
        Me.lblRagSoc2 = New System.Windows.Forms.Label
        Me.lblRagSoc1 = New System.Windows.Forms.Label
        Me.lblCodFiscale = New System.Windows.Forms.Label
        Me.lblCodAzienda = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPeriodo = New System.Windows.Forms.Label
        Me.lbl_Provin = New System.Windows.Forms.Label
        Me.lbl_Loc = New System.Windows.Forms.Label
        Me.lbl_Cap = New System.Windows.Forms.Label
        Me.lbl_Indirizzo = New System.Windows.Forms.Label
        Me.lbl_RagSoc = New System.Windows.Forms.Label
        Me.lbl_CodFiscale = New System.Windows.Forms.Label
        Me.lbl_CodAzienda = New System.Windows.Forms.Label
        Me.cmdDatiAzienda = New System.Windows.Forms.Button
        Me.cmdRetribuzioni = New System.Windows.Forms.Button
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.cmdImporta = New System.Windows.Forms.Button
        Me.cmdTotaliStampe = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblMeseAnno)
        Me.GroupBox1.Controls.Add(Me.lblProvincia)
        Me.GroupBox1.Controls.Add(Me.lblLocalita)
        Me.GroupBox1.Controls.Add(Me.lblCap)
        Me.GroupBox1.Controls.Add(Me.lblIndirizzo)
        Me.GroupBox1.Controls.Add(Me.lblRagSoc2)
        Me.GroupBox1.Controls.Add(Me.lblRagSoc1)
        Me.GroupBox1.Controls.Add(Me.lblCodFiscale)
        Me.GroupBox1.Controls.Add(Me.lblCodAzienda)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblPeriodo)
        Me.GroupBox1.Controls.Add(Me.lbl_Provin)
        Me.GroupBox1.Controls.Add(Me.lbl_Loc)
        Me.GroupBox1.Controls.Add(Me.lbl_Cap)
        Me.GroupBox1.Controls.Add(Me.lbl_Indirizzo)
        Me.GroupBox1.Controls.Add(Me.lbl_RagSoc)
        Me.GroupBox1.Controls.Add(Me.lbl_CodFiscale)
        Me.GroupBox1.Controls.Add(Me.lbl_CodAzienda)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(719, 226)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'lblMeseAnno
        '
        Me.lblMeseAnno.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.lblMeseAnno.AutoSize = True
        Me.lblMeseAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeseAnno.ForeColor = System.Drawing.Color.Blue
        Me.lblMeseAnno.Location = New System.Drawing.Point(141, 18)
        Me.lblMeseAnno.Name = "lblMeseAnno"
        Me.lblMeseAnno.Size = New System.Drawing.Size(72, 13)
        Me.lblMeseAnno.TabIndex = 46
        Me.lblMeseAnno.Text = "Mese/Anno"
        Me.lblMeseAnno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProvincia
        '
        Me.lblProvincia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblProvincia.ForeColor = System.Drawing.Color.Blue
        Me.lblProvincia.Location = New System.Drawing.Point(646, 188)
        Me.lblProvincia.Name = "lblProvincia"
        Me.lblProvincia.Size = New System.Drawing.Size(39, 20)
        Me.lblProvincia.TabIndex = 45
        Me.lblProvincia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLocalita
        '
        Me.lblLocalita.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLocalita.ForeColor = System.Drawing.Color.Blue
        Me.lblLocalita.Location = New System.Drawing.Point(248, 188)
        Me.lblLocalita.Name = "lblLocalita"
        Me.lblLocalita.Size = New System.Drawing.Size(310, 20)
        Me.lblLocalita.TabIndex = 44
        Me.lblLocalita.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCap
        '
        Me.lblCap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCap.ForeColor = System.Drawing.Color.Blue
        Me.lblCap.Location = New System.Drawing.Point(113, 188)
        Me.lblCap.Name = "lblCap"
        Me.lblCap.Size = New System.Drawing.Size(58, 20)
        Me.lblCap.TabIndex = 43
        Me.lblCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIndirizzo
        '
        Me.lblIndirizzo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblIndirizzo.ForeColor = System.Drawing.Color.Blue
        Me.lblIndirizzo.Location = New System.Drawing.Point(114, 153)
        Me.lblIndirizzo.Name = "lblIndirizzo"
        Me.lblIndirizzo.Size = New System.Drawing.Size(572, 20)
        Me.lblIndirizzo.TabIndex = 42
        Me.lblIndirizzo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRagSoc2
        '
        Me.lblRagSoc2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRagSoc2.ForeColor = System.Drawing.Color.Blue
        Me.lblRagSoc2.Location = New System.Drawing.Point(114, 118)
        Me.lblRagSoc2.Name = "lblRagSoc2"
        Me.lblRagSoc2.Size = New System.Drawing.Size(571, 20)
        Me.lblRagSoc2.TabIndex = 41
        Me.lblRagSoc2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRagSoc1
        '
        Me.lblRagSoc1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRagSoc1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRagSoc1.ForeColor = System.Drawing.Color.Blue
        Me.lblRagSoc1.Location = New System.Drawing.Point(114, 83)
        Me.lblRagSoc1.Name = "lblRagSoc1"
        Me.lblRagSoc1.Size = New System.Drawing.Size(572, 20)
        Me.lblRagSoc1.TabIndex = 40
        Me.lblRagSoc1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCodFiscale
        '
        Me.lblCodFiscale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCodFiscale.ForeColor = System.Drawing.Color.Blue
        Me.lblCodFiscale.Location = New System.Drawing.Point(377, 45)
        Me.lblCodFiscale.Name = "lblCodFiscale"
        Me.lblCodFiscale.Size = New System.Drawing.Size(308, 20)
        Me.lblCodFiscale.TabIndex = 39
        Me.lblCodFiscale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCodAzienda
        '
        Me.lblCodAzienda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCodAzienda.ForeColor = System.Drawing.Color.Blue
        Me.lblCodAzienda.Location = New System.Drawing.Point(114, 48)
        Me.lblCodAzienda.Name = "lblCodAzienda"
        Me.lblCodAzienda.Size = New System.Drawing.Size(99, 20)
        Me.lblCodAzienda.TabIndex = 38
        Me.lblCodAzienda.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Ragione sociale 2"
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.Location = New System.Drawing.Point(15, 18)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(120, 13)
        Me.lblPeriodo.TabIndex = 33
        Me.lblPeriodo.Text = "Periodo di denuncia"
        '
        'lbl_Provin
        '
        Me.lbl_Provin.AutoSize = True
        Me.lbl_Provin.Location = New System.Drawing.Point(584, 192)
        Me.lbl_Provin.Name = "lbl_Provin"
        Me.lbl_Provin.Size = New System.Drawing.Size(51, 13)
        Me.lbl_Provin.TabIndex = 29
        Me.lbl_Provin.Text = "Provincia"
        '
        'lbl_Loc
        '
        Me.lbl_Loc.AutoSize = True
        Me.lbl_Loc.Location = New System.Drawing.Point(198, 192)
        Me.lbl_Loc.Name = "lbl_Loc"
        Me.lbl_Loc.Size = New System.Drawing.Size(44, 13)
        Me.lbl_Loc.TabIndex = 28
        Me.lbl_Loc.Text = "Località"
        '
        'lbl_Cap
        '
        Me.lbl_Cap.AutoSize = True
        Me.lbl_Cap.Location = New System.Drawing.Point(74, 192)
        Me.lbl_Cap.Name = "lbl_Cap"
        Me.lbl_Cap.Size = New System.Drawing.Size(26, 13)
        Me.lbl_Cap.TabIndex = 26
        Me.lbl_Cap.Text = "Cap"
        '
        'lbl_Indirizzo
        '
        Me.lbl_Indirizzo.AutoSize = True
        Me.lbl_Indirizzo.Location = New System.Drawing.Point(56, 153)
        Me.lbl_Indirizzo.Name = "lbl_Indirizzo"
        Me.lbl_Indirizzo.Size = New System.Drawing.Size(45, 13)
        Me.lbl_Indirizzo.TabIndex = 25
        Me.lbl_Indirizzo.Text = "Indirizzo"
        '
        'lbl_RagSoc
        '
        Me.lbl_RagSoc.AutoSize = True
        Me.lbl_RagSoc.Location = New System.Drawing.Point(15, 86)
        Me.lbl_RagSoc.Name = "lbl_RagSoc"
        Me.lbl_RagSoc.Size = New System.Drawing.Size(92, 13)
        Me.lbl_RagSoc.TabIndex = 22
        Me.lbl_RagSoc.Text = "Ragione sociale 1"
        '
        'lbl_CodFiscale
        '
        Me.lbl_CodFiscale.AutoSize = True
        Me.lbl_CodFiscale.Location = New System.Drawing.Point(245, 48)
        Me.lbl_CodFiscale.Name = "lbl_CodFiscale"
        Me.lbl_CodFiscale.Size = New System.Drawing.Size(126, 13)
        Me.lbl_CodFiscale.TabIndex = 20
        Me.lbl_CodFiscale.Text = "Cod. Fiscale / Partita IVA"
        '
        'lbl_CodAzienda
        '
        Me.lbl_CodAzienda.AutoSize = True
        Me.lbl_CodAzienda.Location = New System.Drawing.Point(20, 52)
        Me.lbl_CodAzienda.Name = "lbl_CodAzienda"
        Me.lbl_CodAzienda.Size = New System.Drawing.Size(81, 13)
        Me.lbl_CodAzienda.TabIndex = 16
        Me.lbl_CodAzienda.Text = "Codice Azienda"
        '
        'cmdDatiAzienda
        '
        Me.cmdDatiAzienda.Image = My.Resources.Resources.formViewIcon
        Me.cmdDatiAzienda.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdDatiAzienda.Location = New System.Drawing.Point(16, 261)
        Me.cmdDatiAzienda.Name = "cmdDatiAzienda"
        Me.cmdDatiAzienda.Size = New System.Drawing.Size(114, 38)
        Me.cmdDatiAzienda.TabIndex = 6
        Me.cmdDatiAzienda.Text = "Dati Azienda"
        Me.cmdDatiAzienda.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDatiAzienda.UseVisualStyleBackColor = True
        '
        'cmdRetribuzioni
        '
        Me.cmdRetribuzioni.Image = My.Resources.Resources.pb_control_treeview
        Me.cmdRetribuzioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRetribuzioni.Location = New System.Drawing.Point(166, 261)
        Me.cmdRetribuzioni.Name = "cmdRetribuzioni"
        Me.cmdRetribuzioni.Size = New System.Drawing.Size(114, 38)
        Me.cmdRetribuzioni.TabIndex = 5
        Me.cmdRetribuzioni.Text = "Elenco Infermieri"
        Me.cmdRetribuzioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRetribuzioni.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(616, 261)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 9
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'cmdImporta
        '
        Me.cmdImporta.Image = My.Resources.Resources.ImportEmployeeData
        Me.cmdImporta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdImporta.Location = New System.Drawing.Point(466, 261)
        Me.cmdImporta.Name = "cmdImporta"
        Me.cmdImporta.Size = New System.Drawing.Size(114, 38)
        Me.cmdImporta.TabIndex = 8
        Me.cmdImporta.Text = "Importa"
        Me.cmdImporta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdImporta.UseVisualStyleBackColor = True
        '
        'cmdTotaliStampe
        '
        Me.cmdTotaliStampe.Image = My.Resources.Resources.print_icon
        Me.cmdTotaliStampe.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdTotaliStampe.Location = New System.Drawing.Point(316, 261)
        Me.cmdTotaliStampe.Name = "cmdTotaliStampe"
        Me.cmdTotaliStampe.Size = New System.Drawing.Size(114, 38)
        Me.cmdTotaliStampe.TabIndex = 7
        Me.cmdTotaliStampe.Text = "Totali e Stampe"
        Me.cmdTotaliStampe.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdTotaliStampe.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 321)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdImporta)
        Me.Controls.Add(Me.cmdTotaliStampe)
        Me.Controls.Add(Me.cmdDatiAzienda)
        Me.Controls.Add(Me.cmdRetribuzioni)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Finestra Principale"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Provin As System.Windows.Forms.Label
    Friend WithEvents lbl_Loc As System.Windows.Forms.Label
    Friend WithEvents lbl_Cap As System.Windows.Forms.Label
    Friend WithEvents lbl_Indirizzo As System.Windows.Forms.Label
    Friend WithEvents lbl_RagSoc As System.Windows.Forms.Label
    Friend WithEvents lbl_CodFiscale As System.Windows.Forms.Label
    Friend WithEvents lbl_CodAzienda As System.Windows.Forms.Label
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents cmdImporta As System.Windows.Forms.Button
    Friend WithEvents cmdTotaliStampe As System.Windows.Forms.Button
    Friend WithEvents cmdDatiAzienda As System.Windows.Forms.Button
    Friend WithEvents cmdRetribuzioni As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCodAzienda As System.Windows.Forms.Label
    Friend WithEvents lblProvincia As System.Windows.Forms.Label
    Friend WithEvents lblLocalita As System.Windows.Forms.Label
    Friend WithEvents lblCap As System.Windows.Forms.Label
    Friend WithEvents lblIndirizzo As System.Windows.Forms.Label
    Friend WithEvents lblRagSoc2 As System.Windows.Forms.Label
    Friend WithEvents lblRagSoc1 As System.Windows.Forms.Label
    Friend WithEvents lblCodFiscale As System.Windows.Forms.Label
    Friend WithEvents lblMeseAnno As System.Windows.Forms.Label
End Class
