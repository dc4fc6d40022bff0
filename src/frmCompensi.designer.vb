<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompensi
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompensi))
    Me.lblGiornalista = New System.Windows.Forms.Label()
    Me.lblNomeGiornalista = New System.Windows.Forms.Label()
    Me.grpMensilità = New System.Windows.Forms.GroupBox()
    Me.chk12Gennaio = New System.Windows.Forms.CheckBox()
    Me.txtImponibile = New System.Windows.Forms.TextBox()
    Me.txtCompenso = New System.Windows.Forms.TextBox()
    Me.lstPeriodiLavorati = New System.Windows.Forms.ListBox()
    Me.lstMesi = New System.Windows.Forms.ListBox()
    Me.cmmdAllOut = New System.Windows.Forms.Button()
    Me.cmdOut = New System.Windows.Forms.Button()
    Me.cmdAllIn = New System.Windows.Forms.Button()
    Me.cmdIn = New System.Windows.Forms.Button()
    Me.lblPeriodiLavorati = New System.Windows.Forms.Label()
    Me.cbbAnno = New System.Windows.Forms.ComboBox()
    Me.cbbRegimiPrevidenziali = New System.Windows.Forms.ComboBox()
    Me.lblAltriRegimi = New System.Windows.Forms.Label()
    Me.chkAssicurato = New System.Windows.Forms.CheckBox()
    Me.cbbQualifica = New System.Windows.Forms.ComboBox()
    Me.lblQualifica = New System.Windows.Forms.Label()
    Me.lblRetribuzione = New System.Windows.Forms.Label()
    Me.lblCompenso = New System.Windows.Forms.Label()
    Me.cbbAnnoPagamento = New System.Windows.Forms.ComboBox()
    Me.cbbMesePagamento = New System.Windows.Forms.ComboBox()
    Me.lblPeriodo = New System.Windows.Forms.Label()
    Me.lblRiga = New System.Windows.Forms.Label()
    Me.lstOrdinamento = New System.Windows.Forms.ListBox()
    Me.cmdCompSucc = New System.Windows.Forms.Button()
    Me.cmdCompPrec = New System.Windows.Forms.Button()
    Me.cmdAnnulla = New System.Windows.Forms.Button()
    Me.cmdNuova = New System.Windows.Forms.Button()
    Me.cmdDipPrec = New System.Windows.Forms.Button()
    Me.cmdDipSucc = New System.Windows.Forms.Button()
    Me.cmdUscita = New System.Windows.Forms.Button()
    Me.cmdElimina = New System.Windows.Forms.Button()
    Me.cmdSalva = New System.Windows.Forms.Button()
    Me.grpMensilità.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblGiornalista
    '
    Me.lblGiornalista.AutoSize = True
    Me.lblGiornalista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGiornalista.ForeColor = System.Drawing.Color.Black
    Me.lblGiornalista.Location = New System.Drawing.Point(12, 12)
    Me.lblGiornalista.Name = "lblGiornalista"
    Me.lblGiornalista.Size = New System.Drawing.Size(63, 13)
    Me.lblGiornalista.TabIndex = 18
    Me.lblGiornalista.Text = "Infermiere"
    '
    'lblNomeGiornalista
    '
    Me.lblNomeGiornalista.AutoSize = True
    Me.lblNomeGiornalista.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblNomeGiornalista.ForeColor = System.Drawing.Color.Blue
    Me.lblNomeGiornalista.Location = New System.Drawing.Point(85, 9)
    Me.lblNomeGiornalista.Name = "lblNomeGiornalista"
    Me.lblNomeGiornalista.Size = New System.Drawing.Size(154, 18)
    Me.lblNomeGiornalista.TabIndex = 19
    Me.lblNomeGiornalista.Text = "Qui apparirà il nome "
    '
    'grpMensilità
    '
    Me.grpMensilità.Controls.Add(Me.chk12Gennaio)
    Me.grpMensilità.Controls.Add(Me.txtImponibile)
    Me.grpMensilità.Controls.Add(Me.txtCompenso)
    Me.grpMensilità.Controls.Add(Me.lstPeriodiLavorati)
    Me.grpMensilità.Controls.Add(Me.lstMesi)
    Me.grpMensilità.Controls.Add(Me.cmmdAllOut)
    Me.grpMensilità.Controls.Add(Me.cmdOut)
    Me.grpMensilità.Controls.Add(Me.cmdAllIn)
    Me.grpMensilità.Controls.Add(Me.cmdIn)
    Me.grpMensilità.Controls.Add(Me.lblPeriodiLavorati)
    Me.grpMensilità.Controls.Add(Me.cbbAnno)
    Me.grpMensilità.Controls.Add(Me.cbbRegimiPrevidenziali)
    Me.grpMensilità.Controls.Add(Me.lblAltriRegimi)
    Me.grpMensilità.Controls.Add(Me.chkAssicurato)
    Me.grpMensilità.Controls.Add(Me.cbbQualifica)
    Me.grpMensilità.Controls.Add(Me.lblQualifica)
    Me.grpMensilità.Controls.Add(Me.lblRetribuzione)
    Me.grpMensilità.Controls.Add(Me.lblCompenso)
    Me.grpMensilità.Controls.Add(Me.cbbAnnoPagamento)
    Me.grpMensilità.Controls.Add(Me.cbbMesePagamento)
    Me.grpMensilità.Controls.Add(Me.lblPeriodo)
    Me.grpMensilità.Controls.Add(Me.lblRiga)
    Me.grpMensilità.Location = New System.Drawing.Point(15, 41)
    Me.grpMensilità.Name = "grpMensilità"
    Me.grpMensilità.Size = New System.Drawing.Size(607, 283)
    Me.grpMensilità.TabIndex = 20
    Me.grpMensilità.TabStop = False
    '
    'chk12Gennaio
    '
    Me.chk12Gennaio.Location = New System.Drawing.Point(176, 26)
    Me.chk12Gennaio.Name = "chk12Gennaio"
    Me.chk12Gennaio.Size = New System.Drawing.Size(104, 43)
    Me.chk12Gennaio.TabIndex = 17
    Me.chk12Gennaio.Text = "Pagamento corrisposto entro il 12 gennaio"
    Me.chk12Gennaio.UseVisualStyleBackColor = True
    Me.chk12Gennaio.Visible = False
    '
    'txtImponibile
    '
    Me.txtImponibile.Location = New System.Drawing.Point(176, 110)
    Me.txtImponibile.MaxLength = 9
    Me.txtImponibile.Name = "txtImponibile"
    Me.txtImponibile.Size = New System.Drawing.Size(98, 20)
    Me.txtImponibile.TabIndex = 3
    Me.txtImponibile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'txtCompenso
    '
    Me.txtCompenso.Location = New System.Drawing.Point(176, 84)
    Me.txtCompenso.MaxLength = 9
    Me.txtCompenso.Name = "txtCompenso"
    Me.txtCompenso.Size = New System.Drawing.Size(98, 20)
    Me.txtCompenso.TabIndex = 2
    Me.txtCompenso.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lstPeriodiLavorati
    '
    Me.lstPeriodiLavorati.FormattingEnabled = True
    Me.lstPeriodiLavorati.Location = New System.Drawing.Point(484, 65)
    Me.lstPeriodiLavorati.Name = "lstPeriodiLavorati"
    Me.lstPeriodiLavorati.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    Me.lstPeriodiLavorati.Size = New System.Drawing.Size(90, 160)
    Me.lstPeriodiLavorati.TabIndex = 11
    '
    'lstMesi
    '
    Me.lstMesi.FormattingEnabled = True
    Me.lstMesi.Location = New System.Drawing.Point(339, 66)
    Me.lstMesi.Name = "lstMesi"
    Me.lstMesi.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
    Me.lstMesi.Size = New System.Drawing.Size(87, 160)
    Me.lstMesi.TabIndex = 8
    '
    'cmmdAllOut
    '
    Me.cmmdAllOut.Location = New System.Drawing.Point(436, 198)
    Me.cmmdAllOut.Name = "cmmdAllOut"
    Me.cmmdAllOut.Size = New System.Drawing.Size(35, 26)
    Me.cmmdAllOut.TabIndex = 13
    Me.cmmdAllOut.Text = "<<"
    Me.cmmdAllOut.UseVisualStyleBackColor = True
    '
    'cmdOut
    '
    Me.cmdOut.Location = New System.Drawing.Point(436, 167)
    Me.cmdOut.Name = "cmdOut"
    Me.cmdOut.Size = New System.Drawing.Size(35, 26)
    Me.cmdOut.TabIndex = 12
    Me.cmdOut.Text = "<"
    Me.cmdOut.UseVisualStyleBackColor = True
    '
    'cmdAllIn
    '
    Me.cmdAllIn.Location = New System.Drawing.Point(436, 101)
    Me.cmdAllIn.Name = "cmdAllIn"
    Me.cmdAllIn.Size = New System.Drawing.Size(35, 26)
    Me.cmdAllIn.TabIndex = 10
    Me.cmdAllIn.Text = ">>"
    Me.cmdAllIn.UseVisualStyleBackColor = True
    '
    'cmdIn
    '
    Me.cmdIn.Location = New System.Drawing.Point(436, 69)
    Me.cmdIn.Name = "cmdIn"
    Me.cmdIn.Size = New System.Drawing.Size(35, 26)
    Me.cmdIn.TabIndex = 9
    Me.cmdIn.Text = ">"
    Me.cmdIn.UseVisualStyleBackColor = True
    '
    'lblPeriodiLavorati
    '
    Me.lblPeriodiLavorati.AutoSize = True
    Me.lblPeriodiLavorati.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPeriodiLavorati.Location = New System.Drawing.Point(482, 49)
    Me.lblPeriodiLavorati.Name = "lblPeriodiLavorati"
    Me.lblPeriodiLavorati.Size = New System.Drawing.Size(76, 13)
    Me.lblPeriodiLavorati.TabIndex = 16
    Me.lblPeriodiLavorati.Text = "Periodi lavorati"
    '
    'cbbAnno
    '
    Me.cbbAnno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbbAnno.FormattingEnabled = True
    Me.cbbAnno.Items.AddRange(New Object() {""})
    Me.cbbAnno.Location = New System.Drawing.Point(339, 37)
    Me.cbbAnno.Name = "cbbAnno"
    Me.cbbAnno.Size = New System.Drawing.Size(88, 21)
    Me.cbbAnno.TabIndex = 7
    '
    'cbbRegimiPrevidenziali
    '
    Me.cbbRegimiPrevidenziali.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbbRegimiPrevidenziali.FormattingEnabled = True
    Me.cbbRegimiPrevidenziali.Location = New System.Drawing.Point(30, 245)
    Me.cbbRegimiPrevidenziali.Name = "cbbRegimiPrevidenziali"
    Me.cbbRegimiPrevidenziali.Size = New System.Drawing.Size(560, 21)
    Me.cbbRegimiPrevidenziali.TabIndex = 6
    '
    'lblAltriRegimi
    '
    Me.lblAltriRegimi.AutoSize = True
    Me.lblAltriRegimi.ForeColor = System.Drawing.Color.Black
    Me.lblAltriRegimi.Location = New System.Drawing.Point(31, 229)
    Me.lblAltriRegimi.Name = "lblAltriRegimi"
    Me.lblAltriRegimi.Size = New System.Drawing.Size(115, 13)
    Me.lblAltriRegimi.TabIndex = 11
    Me.lblAltriRegimi.Text = "Altri regimi previdenziali"
    '
    'chkAssicurato
    '
    Me.chkAssicurato.AutoSize = True
    Me.chkAssicurato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkAssicurato.ForeColor = System.Drawing.Color.Black
    Me.chkAssicurato.Location = New System.Drawing.Point(33, 197)
    Me.chkAssicurato.Name = "chkAssicurato"
    Me.chkAssicurato.Size = New System.Drawing.Size(207, 17)
    Me.chkAssicurato.TabIndex = 5
    Me.chkAssicurato.Text = "Assicurato o pensionato c/o altro Ente"
    Me.chkAssicurato.UseVisualStyleBackColor = True
    '
    'cbbQualifica
    '
    Me.cbbQualifica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbbQualifica.FormattingEnabled = True
    Me.cbbQualifica.Items.AddRange(New Object() {""})
    Me.cbbQualifica.Location = New System.Drawing.Point(30, 162)
    Me.cbbQualifica.Name = "cbbQualifica"
    Me.cbbQualifica.Size = New System.Drawing.Size(265, 21)
    Me.cbbQualifica.TabIndex = 4
    '
    'lblQualifica
    '
    Me.lblQualifica.AutoSize = True
    Me.lblQualifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblQualifica.Location = New System.Drawing.Point(27, 146)
    Me.lblQualifica.Name = "lblQualifica"
    Me.lblQualifica.Size = New System.Drawing.Size(48, 13)
    Me.lblQualifica.TabIndex = 8
    Me.lblQualifica.Text = "Qualifica"
    '
    'lblRetribuzione
    '
    Me.lblRetribuzione.AutoSize = True
    Me.lblRetribuzione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRetribuzione.Location = New System.Drawing.Point(27, 113)
    Me.lblRetribuzione.Name = "lblRetribuzione"
    Me.lblRetribuzione.Size = New System.Drawing.Size(115, 13)
    Me.lblRetribuzione.TabIndex = 6
    Me.lblRetribuzione.Text = "Retribuzione imponibile"
    '
    'lblCompenso
    '
    Me.lblCompenso.AutoSize = True
    Me.lblCompenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCompenso.Location = New System.Drawing.Point(27, 86)
    Me.lblCompenso.Name = "lblCompenso"
    Me.lblCompenso.Size = New System.Drawing.Size(111, 13)
    Me.lblCompenso.TabIndex = 4
    Me.lblCompenso.Text = "Compenso corrisposto"
    '
    'cbbAnnoPagamento
    '
    Me.cbbAnnoPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbbAnnoPagamento.FormattingEnabled = True
    Me.cbbAnnoPagamento.Items.AddRange(New Object() {""})
    Me.cbbAnnoPagamento.Location = New System.Drawing.Point(84, 37)
    Me.cbbAnnoPagamento.Name = "cbbAnnoPagamento"
    Me.cbbAnnoPagamento.Size = New System.Drawing.Size(70, 21)
    Me.cbbAnnoPagamento.TabIndex = 1
    '
    'cbbMesePagamento
    '
    Me.cbbMesePagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbbMesePagamento.FormattingEnabled = True
    Me.cbbMesePagamento.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
    Me.cbbMesePagamento.Location = New System.Drawing.Point(30, 37)
    Me.cbbMesePagamento.Name = "cbbMesePagamento"
    Me.cbbMesePagamento.Size = New System.Drawing.Size(48, 21)
    Me.cbbMesePagamento.TabIndex = 0
    '
    'lblPeriodo
    '
    Me.lblPeriodo.AutoSize = True
    Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPeriodo.Location = New System.Drawing.Point(33, 20)
    Me.lblPeriodo.Name = "lblPeriodo"
    Me.lblPeriodo.Size = New System.Drawing.Size(110, 13)
    Me.lblPeriodo.TabIndex = 1
    Me.lblPeriodo.Text = "Periodo di pagamento"
    '
    'lblRiga
    '
    Me.lblRiga.AutoSize = True
    Me.lblRiga.ForeColor = System.Drawing.Color.Blue
    Me.lblRiga.Location = New System.Drawing.Point(27, 0)
    Me.lblRiga.Name = "lblRiga"
    Me.lblRiga.Size = New System.Drawing.Size(222, 13)
    Me.lblRiga.TabIndex = 0
    Me.lblRiga.Text = "Qui apparirà il numero della riga di retribuzione"
    '
    'lstOrdinamento
    '
    Me.lstOrdinamento.FormattingEnabled = True
    Me.lstOrdinamento.Location = New System.Drawing.Point(499, 5)
    Me.lstOrdinamento.Name = "lstOrdinamento"
    Me.lstOrdinamento.Size = New System.Drawing.Size(90, 30)
    Me.lstOrdinamento.Sorted = True
    Me.lstOrdinamento.TabIndex = 17
    Me.lstOrdinamento.Visible = False
    '
    'cmdCompSucc
    '
    Me.cmdCompSucc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCompSucc.Image = My.Resources.Resources.iconEuro
    Me.cmdCompSucc.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdCompSucc.Location = New System.Drawing.Point(138, 383)
    Me.cmdCompSucc.Name = "cmdCompSucc"
    Me.cmdCompSucc.Size = New System.Drawing.Size(114, 38)
    Me.cmdCompSucc.TabIndex = 19
    Me.cmdCompSucc.Text = "Comp. Successivo"
    Me.cmdCompSucc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdCompSucc.UseVisualStyleBackColor = True
    '
    'cmdCompPrec
    '
    Me.cmdCompPrec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCompPrec.Image = My.Resources.Resources.iconEuro
    Me.cmdCompPrec.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdCompPrec.Location = New System.Drawing.Point(15, 383)
    Me.cmdCompPrec.Name = "cmdCompPrec"
    Me.cmdCompPrec.Size = New System.Drawing.Size(114, 38)
    Me.cmdCompPrec.TabIndex = 18
    Me.cmdCompPrec.Text = "Comp. precedente"
    Me.cmdCompPrec.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdCompPrec.UseVisualStyleBackColor = True
    '
    'cmdAnnulla
    '
    Me.cmdAnnulla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAnnulla.Image = CType(resources.GetObject("cmdAnnulla.Image"), System.Drawing.Image)
    Me.cmdAnnulla.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdAnnulla.Location = New System.Drawing.Point(342, 330)
    Me.cmdAnnulla.Name = "cmdAnnulla"
    Me.cmdAnnulla.Size = New System.Drawing.Size(114, 38)
    Me.cmdAnnulla.TabIndex = 15
    Me.cmdAnnulla.Text = "Annulla"
    Me.cmdAnnulla.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdAnnulla.UseVisualStyleBackColor = True
    '
    'cmdNuova
    '
    Me.cmdNuova.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdNuova.Image = CType(resources.GetObject("cmdNuova.Image"), System.Drawing.Image)
    Me.cmdNuova.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdNuova.Location = New System.Drawing.Point(15, 330)
    Me.cmdNuova.Name = "cmdNuova"
    Me.cmdNuova.Size = New System.Drawing.Size(114, 38)
    Me.cmdNuova.TabIndex = 17
    Me.cmdNuova.Text = "Nuovo"
    Me.cmdNuova.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdNuova.UseVisualStyleBackColor = True
    '
    'cmdDipPrec
    '
    Me.cmdDipPrec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdDipPrec.Image = CType(resources.GetObject("cmdDipPrec.Image"), System.Drawing.Image)
    Me.cmdDipPrec.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdDipPrec.Location = New System.Drawing.Point(261, 383)
    Me.cmdDipPrec.Name = "cmdDipPrec"
    Me.cmdDipPrec.Size = New System.Drawing.Size(114, 38)
    Me.cmdDipPrec.TabIndex = 20
    Me.cmdDipPrec.Text = "Precedente"
    Me.cmdDipPrec.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdDipPrec.UseVisualStyleBackColor = True
    '
    'cmdDipSucc
    '
    Me.cmdDipSucc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdDipSucc.Image = CType(resources.GetObject("cmdDipSucc.Image"), System.Drawing.Image)
    Me.cmdDipSucc.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdDipSucc.Location = New System.Drawing.Point(384, 383)
    Me.cmdDipSucc.Name = "cmdDipSucc"
    Me.cmdDipSucc.Size = New System.Drawing.Size(114, 38)
    Me.cmdDipSucc.TabIndex = 21
    Me.cmdDipSucc.Text = "Successivo"
    Me.cmdDipSucc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdDipSucc.UseVisualStyleBackColor = True
    '
    'cmdUscita
    '
    Me.cmdUscita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUscita.Image = CType(resources.GetObject("cmdUscita.Image"), System.Drawing.Image)
    Me.cmdUscita.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdUscita.Location = New System.Drawing.Point(507, 383)
    Me.cmdUscita.Name = "cmdUscita"
    Me.cmdUscita.Size = New System.Drawing.Size(114, 38)
    Me.cmdUscita.TabIndex = 22
    Me.cmdUscita.Text = "Chiudi"
    Me.cmdUscita.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdUscita.UseVisualStyleBackColor = True
    '
    'cmdElimina
    '
    Me.cmdElimina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdElimina.Image = CType(resources.GetObject("cmdElimina.Image"), System.Drawing.Image)
    Me.cmdElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdElimina.Location = New System.Drawing.Point(507, 330)
    Me.cmdElimina.Name = "cmdElimina"
    Me.cmdElimina.Size = New System.Drawing.Size(114, 38)
    Me.cmdElimina.TabIndex = 16
    Me.cmdElimina.Text = "Elimina"
    Me.cmdElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdElimina.UseVisualStyleBackColor = True
    '
    'cmdSalva
    '
    Me.cmdSalva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSalva.Image = CType(resources.GetObject("cmdSalva.Image"), System.Drawing.Image)
    Me.cmdSalva.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.cmdSalva.Location = New System.Drawing.Point(179, 330)
    Me.cmdSalva.Name = "cmdSalva"
    Me.cmdSalva.Size = New System.Drawing.Size(114, 38)
    Me.cmdSalva.TabIndex = 14
    Me.cmdSalva.Text = "Salva"
    Me.cmdSalva.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdSalva.UseVisualStyleBackColor = True
    '
    'frmCompensi
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(637, 434)
    Me.Controls.Add(Me.lstOrdinamento)
    Me.Controls.Add(Me.cmdCompSucc)
    Me.Controls.Add(Me.cmdCompPrec)
    Me.Controls.Add(Me.cmdAnnulla)
    Me.Controls.Add(Me.cmdNuova)
    Me.Controls.Add(Me.cmdDipPrec)
    Me.Controls.Add(Me.cmdDipSucc)
    Me.Controls.Add(Me.cmdUscita)
    Me.Controls.Add(Me.cmdElimina)
    Me.Controls.Add(Me.cmdSalva)
    Me.Controls.Add(Me.grpMensilità)
    Me.Controls.Add(Me.lblNomeGiornalista)
    Me.Controls.Add(Me.lblGiornalista)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmCompensi"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Compensi"
    Me.grpMensilità.ResumeLayout(False)
    Me.grpMensilità.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents lblGiornalista As System.Windows.Forms.Label
  Friend WithEvents lblNomeGiornalista As System.Windows.Forms.Label
  Friend WithEvents grpMensilità As System.Windows.Forms.GroupBox
  Friend WithEvents lblRiga As System.Windows.Forms.Label
  Friend WithEvents lblCompenso As System.Windows.Forms.Label
  Friend WithEvents cbbAnnoPagamento As System.Windows.Forms.ComboBox
  Friend WithEvents cbbMesePagamento As System.Windows.Forms.ComboBox
  Friend WithEvents lblPeriodo As System.Windows.Forms.Label
  Friend WithEvents lblRetribuzione As System.Windows.Forms.Label
  Friend WithEvents lblQualifica As System.Windows.Forms.Label
  Friend WithEvents chkAssicurato As System.Windows.Forms.CheckBox
  Friend WithEvents cbbQualifica As System.Windows.Forms.ComboBox
  Friend WithEvents cbbRegimiPrevidenziali As System.Windows.Forms.ComboBox
  Friend WithEvents lblAltriRegimi As System.Windows.Forms.Label
  Friend WithEvents cmdCompSucc As System.Windows.Forms.Button
  Friend WithEvents cmdCompPrec As System.Windows.Forms.Button
  Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
  Friend WithEvents cmdNuova As System.Windows.Forms.Button
  Friend WithEvents cmdDipPrec As System.Windows.Forms.Button
  Friend WithEvents cmdDipSucc As System.Windows.Forms.Button
  Friend WithEvents cmdUscita As System.Windows.Forms.Button
  Friend WithEvents cmdElimina As System.Windows.Forms.Button
  Friend WithEvents cmdSalva As System.Windows.Forms.Button
  Friend WithEvents cbbAnno As System.Windows.Forms.ComboBox
  Friend WithEvents lblPeriodiLavorati As System.Windows.Forms.Label
  Friend WithEvents cmdIn As System.Windows.Forms.Button
  Friend WithEvents cmdAllIn As System.Windows.Forms.Button
  Friend WithEvents cmmdAllOut As System.Windows.Forms.Button
  Friend WithEvents cmdOut As System.Windows.Forms.Button
  Friend WithEvents lstMesi As System.Windows.Forms.ListBox
  Friend WithEvents lstPeriodiLavorati As System.Windows.Forms.ListBox
  Friend WithEvents txtImponibile As System.Windows.Forms.TextBox
  Friend WithEvents txtCompenso As System.Windows.Forms.TextBox
  Friend WithEvents lstOrdinamento As System.Windows.Forms.ListBox
  Friend WithEvents chk12Gennaio As System.Windows.Forms.CheckBox
End Class
