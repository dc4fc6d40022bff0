<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControlloTotaliStampe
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
        Me.lstDipendenti = New System.Windows.Forms.ListView
        Me.cmdUscita = New System.Windows.Forms.Button
        Me.cmdStampa = New System.Windows.Forms.Button
        Me.lblTotaleRecord = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lstDipendenti
        '
        Me.lstDipendenti.Location = New System.Drawing.Point(12, 30)
        Me.lstDipendenti.Name = "lstDipendenti"
        Me.lstDipendenti.Size = New System.Drawing.Size(668, 252)
        Me.lstDipendenti.TabIndex = 0
        Me.lstDipendenti.UseCompatibleStateImageBehavior = False
        '
        'cmdUscita
        '
        Me.cmdUscita.Image = Global.GARBETRO.My.Resources.Resources.v_ico_exit
        Me.cmdUscita.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdUscita.Location = New System.Drawing.Point(564, 300)
        Me.cmdUscita.Name = "cmdUscita"
        Me.cmdUscita.Size = New System.Drawing.Size(114, 38)
        Me.cmdUscita.TabIndex = 71
        Me.cmdUscita.Text = "Chiudi"
        Me.cmdUscita.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUscita.UseVisualStyleBackColor = True
        '
        'cmdStampa
        '
        Me.cmdStampa.Image = Global.GARBETRO.My.Resources.Resources.print_icon
        Me.cmdStampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdStampa.Location = New System.Drawing.Point(424, 301)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(114, 38)
        Me.cmdStampa.TabIndex = 74
        Me.cmdStampa.Text = "Stampa"
        Me.cmdStampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdStampa.UseVisualStyleBackColor = True
        '
        'lblTotaleRecord
        '
        Me.lblTotaleRecord.AutoSize = True
        Me.lblTotaleRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaleRecord.Location = New System.Drawing.Point(12, 9)
        Me.lblTotaleRecord.Name = "lblTotaleRecord"
        Me.lblTotaleRecord.Size = New System.Drawing.Size(0, 13)
        Me.lblTotaleRecord.TabIndex = 75
        '
        'frmControlloTotaliStampe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 349)
        Me.Controls.Add(Me.lblTotaleRecord)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.cmdUscita)
        Me.Controls.Add(Me.lstDipendenti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmControlloTotaliStampe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Elenco Dipendenti con dati incompleti"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstDipendenti As System.Windows.Forms.ListView
    Friend WithEvents cmdUscita As System.Windows.Forms.Button
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents lblTotaleRecord As System.Windows.Forms.Label
End Class
