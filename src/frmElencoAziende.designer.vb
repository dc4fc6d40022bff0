<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElencoAziende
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
        Me.lstElencoAziende = New System.Windows.Forms.ListView
        Me.objOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.cmdAllinea = New System.Windows.Forms.Button
        Me.cmdAggiungi = New System.Windows.Forms.Button
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.cmdElimina = New System.Windows.Forms.Button
        Me.cmdNuova = New System.Windows.Forms.Button
        Me.cmdApri = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstElencoAziende
        '
        Me.lstElencoAziende.Location = New System.Drawing.Point(12, 12)
        Me.lstElencoAziende.Name = "lstElencoAziende"
        Me.lstElencoAziende.Size = New System.Drawing.Size(595, 206)
        Me.lstElencoAziende.TabIndex = 0
        Me.lstElencoAziende.UseCompatibleStateImageBehavior = False
        '
        'cmdAllinea
        '
        Me.cmdAllinea.Image = My.Resources.Resources.align_center
        Me.cmdAllinea.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAllinea.Location = New System.Drawing.Point(250, 271)
        Me.cmdAllinea.Name = "cmdAllinea"
        Me.cmdAllinea.Size = New System.Drawing.Size(114, 38)
        Me.cmdAllinea.TabIndex = 6
        Me.cmdAllinea.Text = "Allinea"
        Me.cmdAllinea.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAllinea.UseVisualStyleBackColor = True
        '
        'cmdAggiungi
        '
        Me.cmdAggiungi.Image = My.Resources.Resources.addIcon
        Me.cmdAggiungi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAggiungi.Location = New System.Drawing.Point(12, 270)
        Me.cmdAggiungi.Name = "cmdAggiungi"
        Me.cmdAggiungi.Size = New System.Drawing.Size(114, 38)
        Me.cmdAggiungi.TabIndex = 5
        Me.cmdAggiungi.Text = "Aggiungi"
        Me.cmdAggiungi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAggiungi.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(493, 271)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 4
        Me.cmdChiudi.Text = "Chiudi GARBETRO"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'cmdElimina
        '
        Me.cmdElimina.Image = My.Resources.Resources.delete_Icon
        Me.cmdElimina.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdElimina.Location = New System.Drawing.Point(493, 224)
        Me.cmdElimina.Name = "cmdElimina"
        Me.cmdElimina.Size = New System.Drawing.Size(114, 38)
        Me.cmdElimina.TabIndex = 3
        Me.cmdElimina.Text = "Elimina"
        Me.cmdElimina.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdElimina.UseVisualStyleBackColor = True
        '
        'cmdNuova
        '
        Me.cmdNuova.Image = My.Resources.Resources.nuovo_ico
        Me.cmdNuova.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdNuova.Location = New System.Drawing.Point(250, 224)
        Me.cmdNuova.Name = "cmdNuova"
        Me.cmdNuova.Size = New System.Drawing.Size(114, 38)
        Me.cmdNuova.TabIndex = 2
        Me.cmdNuova.Text = "Nuova"
        Me.cmdNuova.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdNuova.UseVisualStyleBackColor = True
        '
        'cmdApri
        '
        Me.cmdApri.Image = My.Resources.Resources.OPENFOLD
        Me.cmdApri.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdApri.Location = New System.Drawing.Point(12, 224)
        Me.cmdApri.Name = "cmdApri"
        Me.cmdApri.Size = New System.Drawing.Size(114, 38)
        Me.cmdApri.TabIndex = 1
        Me.cmdApri.Text = "Apri"
        Me.cmdApri.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdApri.UseVisualStyleBackColor = True
        '
        'frmElencoAziende
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 320)
        Me.Controls.Add(Me.cmdAllinea)
        Me.Controls.Add(Me.cmdAggiungi)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdElimina)
        Me.Controls.Add(Me.cmdNuova)
        Me.Controls.Add(Me.cmdApri)
        Me.Controls.Add(Me.lstElencoAziende)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmElencoAziende"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registro Aziende"
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstElencoAziende As System.Windows.Forms.ListView
    Friend WithEvents cmdApri As System.Windows.Forms.Button
    Friend WithEvents cmdNuova As System.Windows.Forms.Button
    Friend WithEvents cmdElimina As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents cmdAggiungi As System.Windows.Forms.Button
    Friend WithEvents cmdAllinea As System.Windows.Forms.Button
    Friend WithEvents objOpenFile As System.Windows.Forms.OpenFileDialog
End Class
