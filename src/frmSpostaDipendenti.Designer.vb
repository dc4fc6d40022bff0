<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpostaDipendenti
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
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkDisattivaContratto = New System.Windows.Forms.CheckBox()
        Me.chkSoloAttivi = New System.Windows.Forms.CheckBox()
        Me.lstDipendenti = New System.Windows.Forms.ListView()
        Me.chkSelezionaTutti = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPeriodoDestinazione = New System.Windows.Forms.Label()
        Me.cbbAziende = New System.Windows.Forms.ComboBox()
        Me.cmdAvvia = New System.Windows.Forms.Button()
        Me.pbSpostamento = New System.Windows.Forms.ProgressBar()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = Global.GARBETRO.My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(628, 560)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 6
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDisattivaContratto)
        Me.GroupBox2.Controls.Add(Me.chkSoloAttivi)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(147, 79)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Seleziona Tipologia"
        '
        'chkDisattivaContratto
        '
        Me.chkDisattivaContratto.AutoSize = True
        Me.chkDisattivaContratto.Location = New System.Drawing.Point(6, 47)
        Me.chkDisattivaContratto.Name = "chkDisattivaContratto"
        Me.chkDisattivaContratto.Size = New System.Drawing.Size(113, 17)
        Me.chkDisattivaContratto.TabIndex = 81
        Me.chkDisattivaContratto.Text = "Disattiva Contratto"
        Me.chkDisattivaContratto.UseVisualStyleBackColor = True
        '
        'chkSoloAttivi
        '
        Me.chkSoloAttivi.AutoSize = True
        Me.chkSoloAttivi.Location = New System.Drawing.Point(6, 22)
        Me.chkSoloAttivi.Name = "chkSoloAttivi"
        Me.chkSoloAttivi.Size = New System.Drawing.Size(73, 17)
        Me.chkSoloAttivi.TabIndex = 80
        Me.chkSoloAttivi.Text = "Solo Attivi"
        Me.chkSoloAttivi.UseVisualStyleBackColor = True
        '
        'lstDipendenti
        '
        Me.lstDipendenti.Location = New System.Drawing.Point(19, 97)
        Me.lstDipendenti.Name = "lstDipendenti"
        Me.lstDipendenti.Size = New System.Drawing.Size(723, 453)
        Me.lstDipendenti.TabIndex = 8
        Me.lstDipendenti.UseCompatibleStateImageBehavior = False
        '
        'chkSelezionaTutti
        '
        Me.chkSelezionaTutti.AutoSize = True
        Me.chkSelezionaTutti.Location = New System.Drawing.Point(19, 571)
        Me.chkSelezionaTutti.Name = "chkSelezionaTutti"
        Me.chkSelezionaTutti.Size = New System.Drawing.Size(96, 17)
        Me.chkSelezionaTutti.TabIndex = 75
        Me.chkSelezionaTutti.Text = "Seleziona Tutti"
        Me.chkSelezionaTutti.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblPeriodoDestinazione)
        Me.GroupBox1.Controls.Add(Me.cbbAziende)
        Me.GroupBox1.Location = New System.Drawing.Point(305, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(437, 79)
        Me.GroupBox1.TabIndex = 76
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seleziona Azienda di destinazione"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(18, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Periodo di destinazione:"
        '
        'lblPeriodoDestinazione
        '
        Me.lblPeriodoDestinazione.AutoSize = True
        Me.lblPeriodoDestinazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodoDestinazione.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodoDestinazione.Location = New System.Drawing.Point(143, 50)
        Me.lblPeriodoDestinazione.Name = "lblPeriodoDestinazione"
        Me.lblPeriodoDestinazione.Size = New System.Drawing.Size(143, 13)
        Me.lblPeriodoDestinazione.TabIndex = 1
        Me.lblPeriodoDestinazione.Text = "Periodo di destinazione:"
        '
        'cbbAziende
        '
        Me.cbbAziende.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbAziende.FormattingEnabled = True
        Me.cbbAziende.Location = New System.Drawing.Point(21, 22)
        Me.cbbAziende.Name = "cbbAziende"
        Me.cbbAziende.Size = New System.Drawing.Size(361, 21)
        Me.cbbAziende.TabIndex = 0
        '
        'cmdAvvia
        '
        Me.cmdAvvia.Image = Global.GARBETRO.My.Resources.Resources.play
        Me.cmdAvvia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAvvia.Location = New System.Drawing.Point(507, 560)
        Me.cmdAvvia.Name = "cmdAvvia"
        Me.cmdAvvia.Size = New System.Drawing.Size(114, 38)
        Me.cmdAvvia.TabIndex = 77
        Me.cmdAvvia.Text = "Avvia"
        Me.cmdAvvia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAvvia.UseVisualStyleBackColor = True
        '
        'pbSpostamento
        '
        Me.pbSpostamento.Location = New System.Drawing.Point(140, 565)
        Me.pbSpostamento.Name = "pbSpostamento"
        Me.pbSpostamento.Size = New System.Drawing.Size(344, 29)
        Me.pbSpostamento.TabIndex = 78
        Me.pbSpostamento.Visible = False
        '
        'frmSpostaDipendenti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 611)
        Me.Controls.Add(Me.pbSpostamento)
        Me.Controls.Add(Me.cmdAvvia)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkSelezionaTutti)
        Me.Controls.Add(Me.lstDipendenti)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpostaDipendenti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Passaggio ad altra Azienda"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstDipendenti As System.Windows.Forms.ListView
    Friend WithEvents chkSelezionaTutti As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbbAziende As System.Windows.Forms.ComboBox
    Friend WithEvents lblPeriodoDestinazione As System.Windows.Forms.Label
    Friend WithEvents cmdAvvia As System.Windows.Forms.Button
    Friend WithEvents pbSpostamento As System.Windows.Forms.ProgressBar
    Friend WithEvents chkSoloAttivi As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisattivaContratto As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
