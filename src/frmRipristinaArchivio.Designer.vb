<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRipristinaArchivio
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdSelezionaRegistro = New System.Windows.Forms.Button
        Me.txtDB = New System.Windows.Forms.TextBox
        Me.objOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.cmdRipristina = New System.Windows.Forms.Button
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSelezionaRegistro)
        Me.GroupBox1.Controls.Add(Me.txtDB)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(556, 105)
        Me.GroupBox1.TabIndex = 47
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seleziona il Database"
        '
        'cmdSelezionaRegistro
        '
        Me.cmdSelezionaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelezionaRegistro.Image = My.Resources.Resources.EXPLORER
        Me.cmdSelezionaRegistro.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSelezionaRegistro.Location = New System.Drawing.Point(436, 62)
        Me.cmdSelezionaRegistro.Name = "cmdSelezionaRegistro"
        Me.cmdSelezionaRegistro.Size = New System.Drawing.Size(114, 38)
        Me.cmdSelezionaRegistro.TabIndex = 5
        Me.cmdSelezionaRegistro.Text = "Sfoglia"
        Me.cmdSelezionaRegistro.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSelezionaRegistro.UseVisualStyleBackColor = True
        '
        'txtDB
        '
        Me.txtDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDB.Location = New System.Drawing.Point(24, 24)
        Me.txtDB.Name = "txtDB"
        Me.txtDB.ReadOnly = True
        Me.txtDB.Size = New System.Drawing.Size(526, 20)
        Me.txtDB.TabIndex = 2
        '
        'objOpenFile
        '
        '
        'cmdRipristina
        '
        Me.cmdRipristina.Image = My.Resources.Resources.repair_pic
        Me.cmdRipristina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRipristina.Location = New System.Drawing.Point(167, 141)
        Me.cmdRipristina.Name = "cmdRipristina"
        Me.cmdRipristina.Size = New System.Drawing.Size(114, 38)
        Me.cmdRipristina.TabIndex = 49
        Me.cmdRipristina.Text = "Ripristina"
        Me.cmdRipristina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRipristina.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(303, 141)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 48
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'frmRipristinaArchivio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 191)
        Me.Controls.Add(Me.cmdRipristina)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRipristinaArchivio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ripristina Archivio"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSelezionaRegistro As System.Windows.Forms.Button
    Friend WithEvents txtDB As System.Windows.Forms.TextBox
    Friend WithEvents objOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents cmdRipristina As System.Windows.Forms.Button
End Class
