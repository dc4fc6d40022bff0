<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTotaliStampe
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
        Me.fraCompensi = New System.Windows.Forms.GroupBox
        Me.lblTotale = New System.Windows.Forms.Label
        Me.txtTotaleCompensi = New System.Windows.Forms.TextBox
        Me.lstCompensi = New System.Windows.Forms.ListView
        Me.cmdEsporta = New System.Windows.Forms.Button
        Me.cmdStampa = New System.Windows.Forms.Button
        Me.cmdUscita = New System.Windows.Forms.Button
        Me.cbbPeriodo = New System.Windows.Forms.ComboBox
        Me.lblPeriodo = New System.Windows.Forms.Label
        Me.fraCompensi.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCompensi
        '
        Me.fraCompensi.Controls.Add(Me.lblTotale)
        Me.fraCompensi.Controls.Add(Me.txtTotaleCompensi)
        Me.fraCompensi.Controls.Add(Me.lstCompensi)
        Me.fraCompensi.Location = New System.Drawing.Point(24, 61)
        Me.fraCompensi.Name = "fraCompensi"
        Me.fraCompensi.Size = New System.Drawing.Size(649, 214)
        Me.fraCompensi.TabIndex = 81
        Me.fraCompensi.TabStop = False
        Me.fraCompensi.Text = "Contributi Parasubordinati"
        Me.fraCompensi.Visible = False
        '
        'lblTotale
        '
        Me.lblTotale.AutoSize = True
        Me.lblTotale.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotale.ForeColor = System.Drawing.Color.Black
        Me.lblTotale.Location = New System.Drawing.Point(346, 184)
        Me.lblTotale.Name = "lblTotale"
        Me.lblTotale.Size = New System.Drawing.Size(107, 13)
        Me.lblTotale.TabIndex = 80
        Me.lblTotale.Text = "Totale da versare"
        '
        'txtTotaleCompensi
        '
        Me.txtTotaleCompensi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotaleCompensi.Location = New System.Drawing.Point(552, 180)
        Me.txtTotaleCompensi.Name = "txtTotaleCompensi"
        Me.txtTotaleCompensi.ReadOnly = True
        Me.txtTotaleCompensi.Size = New System.Drawing.Size(85, 20)
        Me.txtTotaleCompensi.TabIndex = 79
        Me.txtTotaleCompensi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lstCompensi
        '
        Me.lstCompensi.Location = New System.Drawing.Point(10, 19)
        Me.lstCompensi.Name = "lstCompensi"
        Me.lstCompensi.Size = New System.Drawing.Size(627, 155)
        Me.lstCompensi.TabIndex = 78
        Me.lstCompensi.UseCompatibleStateImageBehavior = False
        '
        'cmdEsporta
        '
        Me.cmdEsporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEsporta.Image = My.Resources.Resources.ExportEmployeeData
        Me.cmdEsporta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdEsporta.Location = New System.Drawing.Point(24, 294)
        Me.cmdEsporta.Name = "cmdEsporta"
        Me.cmdEsporta.Size = New System.Drawing.Size(113, 38)
        Me.cmdEsporta.TabIndex = 74
        Me.cmdEsporta.Text = "Esporta"
        Me.cmdEsporta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdEsporta.UseVisualStyleBackColor = True
        '
        'cmdStampa
        '
        Me.cmdStampa.Image = My.Resources.Resources.print_icon
        Me.cmdStampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdStampa.Location = New System.Drawing.Point(291, 294)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(114, 38)
        Me.cmdStampa.TabIndex = 72
        Me.cmdStampa.Text = "Stampe"
        Me.cmdStampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdStampa.UseVisualStyleBackColor = True
        '
        'cmdUscita
        '
        Me.cmdUscita.Image = My.Resources.Resources.v_ico_exit
        Me.cmdUscita.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdUscita.Location = New System.Drawing.Point(559, 294)
        Me.cmdUscita.Name = "cmdUscita"
        Me.cmdUscita.Size = New System.Drawing.Size(114, 38)
        Me.cmdUscita.TabIndex = 71
        Me.cmdUscita.Text = "Chiudi"
        Me.cmdUscita.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUscita.UseVisualStyleBackColor = True
        '
        'cbbPeriodo
        '
        Me.cbbPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbbPeriodo.FormattingEnabled = True
        Me.cbbPeriodo.Items.AddRange(New Object() {""})
        Me.cbbPeriodo.Location = New System.Drawing.Point(575, 22)
        Me.cbbPeriodo.Name = "cbbPeriodo"
        Me.cbbPeriodo.Size = New System.Drawing.Size(98, 21)
        Me.cbbPeriodo.TabIndex = 83
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Location = New System.Drawing.Point(471, 25)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(92, 13)
        Me.lblPeriodo.TabIndex = 82
        Me.lblPeriodo.Text = "Seleziona Periodo"
        '
        'frmTotaliStampe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 347)
        Me.Controls.Add(Me.cbbPeriodo)
        Me.Controls.Add(Me.lblPeriodo)
        Me.Controls.Add(Me.fraCompensi)
        Me.Controls.Add(Me.cmdEsporta)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.cmdUscita)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTotaliStampe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Totali e Stampe"
        Me.fraCompensi.ResumeLayout(False)
        Me.fraCompensi.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdUscita As System.Windows.Forms.Button
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents cmdEsporta As System.Windows.Forms.Button
    Friend WithEvents fraCompensi As System.Windows.Forms.GroupBox
    Friend WithEvents lstCompensi As System.Windows.Forms.ListView
    Friend WithEvents lblTotale As System.Windows.Forms.Label
    Friend WithEvents txtTotaleCompensi As System.Windows.Forms.TextBox
    Friend WithEvents cbbPeriodo As System.Windows.Forms.ComboBox
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
End Class
