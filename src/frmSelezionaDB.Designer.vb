<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelezionaDB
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
        Me.objOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtDbRegistro = New System.Windows.Forms.TextBox
        Me.cmdAnnulla = New System.Windows.Forms.Button
        Me.cmdSelezionaRegistro = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdAnnulla)
        Me.GroupBox1.Controls.Add(Me.cmdSelezionaRegistro)
        Me.GroupBox1.Controls.Add(Me.txtDbRegistro)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(556, 105)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seleziona il DB Registro"
        '
        'txtDbRegistro
        '
        Me.txtDbRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDbRegistro.Location = New System.Drawing.Point(24, 24)
        Me.txtDbRegistro.Name = "txtDbRegistro"
        Me.txtDbRegistro.ReadOnly = True
        Me.txtDbRegistro.Size = New System.Drawing.Size(526, 20)
        Me.txtDbRegistro.TabIndex = 2
        '
        'cmdAnnulla
        '
        Me.cmdAnnulla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnnulla.Image = My.Resources.Resources.icon_undo
        Me.cmdAnnulla.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAnnulla.Location = New System.Drawing.Point(299, 62)
        Me.cmdAnnulla.Name = "cmdAnnulla"
        Me.cmdAnnulla.Size = New System.Drawing.Size(114, 38)
        Me.cmdAnnulla.TabIndex = 6
        Me.cmdAnnulla.Text = "Annulla"
        Me.cmdAnnulla.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAnnulla.UseVisualStyleBackColor = True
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
        'frmSelezionaDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 137)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelezionaDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleziona Registro"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents objOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDbRegistro As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelezionaRegistro As System.Windows.Forms.Button
    Friend WithEvents cmdAnnulla As System.Windows.Forms.Button
End Class
